/*
 * Lazily created singleton storage whose LoadCore builds the model with FontIconsGalleryLoader and
 * passes in the current SkinProvider.
 */
using DevExpress.Utils.Design.Svg;
using DevExpress.Utils.Svg;
using DevExpress.Utils.Drawing;
using DevExpress.Utils;

using DevExpress.Skins;
namespace DevExpress.Utils.Design {
    public class FontIconsGalleryStorage : ImageGalleryStorage {
        static FontIconsGalleryStorage instance;
        public static FontIconsGalleryStorage Default {
            get {
                if(instance == null) {
                    instance = new FontIconsGalleryStorage();
                }
                return instance;
            }
        }
        protected override DXImageGalleryDataModel LoadCore() {
            return FontIconsGalleryLoader.Load(SkinProvider);
        }
        /// <summary>
        /// Set this before loading runs, because every item created during loading gets the value
        /// it holds at that moment.
        /// </summary>
        public ISkinProvider SkinProvider { get; set; }
    }
}
