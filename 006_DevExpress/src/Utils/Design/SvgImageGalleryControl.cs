/*
 * Shows the shared default SVG gallery storage and its data model in a gallery, and persists no
 * picker properties. Each gallery entry is a fast SVG item captioned with the image name, hinted
 * with its friendly name, and tagged with the source item.
 */
using System.Windows.Forms;
using DevExpress.Design.Properties;

namespace DevExpress.Utils.Design {
    public class SvgImageGalleryControl : ImageGalleryBase {
        public override DXImageGalleryDataModel DataModel { get { return DXSvgImageGalleryStorage.Default.DataModel; } }
        public override ImageGalleryStorage Storage { get { return DXSvgImageGalleryStorage.Default; } }
        protected override DXImageGalleryControlOptions CreateOptions() {
            return new DXImageGalleryControlOptions();
        }
        protected override void SavePropertiesCore(ImagePickerFormPropertyStore store) {
        }
        protected override void RestorePropertiesCore(ImagePickerFormPropertyStore store) {
        }
        protected override XtraBars.Ribbon.GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
            var galleryItem = new ImagePickerAddon.FastSvgGalleryItem {
                Caption = item.Name,
                Hint = item.FriendlyName,
                Tag = item
            };
            // ImageObject must be an SvgImage, or the cast throws.
            galleryItem.ImageOptions.SvgImage = (Utils.Svg.SvgImage)item.ImageObject;
            return galleryItem;
        }
    }
}
