/*
 * Supplies the SVG gallery storage as a lazily created shared instance; LoadCore passes the
 * current SkinProvider to DXSvgImageGalleryLoader.Load, so it must be set before loading.
 */
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
	public class DXSvgImageGalleryStorage : ImageGalleryStorage {
		static DXSvgImageGalleryStorage defaultCore;
		public static DXSvgImageGalleryStorage Default {
			get {
				if(defaultCore == null)
					defaultCore = new DXSvgImageGalleryStorage();
				return defaultCore;
			}
		}
		public ISkinProvider SkinProvider { get; set; }
		protected override DXImageGalleryDataModel LoadCore() {
			return DXSvgImageGalleryLoader.Load(SkinProvider);
		}
	}
}
