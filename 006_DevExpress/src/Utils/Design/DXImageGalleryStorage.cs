/*
 * Supplies the raster gallery storage as a lazily created shared instance whose LoadCore delegates
 * to DXImageGalleryLoader.Load.
 */
using DevExpress.Utils.Internal;

namespace DevExpress.Utils.Design {
	public class DXImageGalleryStorage : ImageGalleryStorage {
		static DXImageGalleryStorage defaultCore;
		public static DXImageGalleryStorage Default {
			get {
				if(defaultCore == null)
					defaultCore = new DXImageGalleryStorage();
				return defaultCore;
			}
		}
		protected override DXImageGalleryDataModel LoadCore() {
			return DXImageGalleryLoader.Load();
		}
	}
}
