/*
 * Shows the stock raster images of the one shared DXImageGalleryStorage.Default, which the async
 * picker fills through its LoadData. The options choose which sizes and kinds of image appear.
 * They are saved to the picker's property store as six flags and read back by the same keys. Each
 * storage item becomes a gallery item that keeps its source item in Tag.
 */
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Gallery over the shared stock raster image storage; the images' sizes and kinds are chosen in its options,
	/// which are kept in the picker's property store.
	/// </summary>
	public class DXImageGalleryControl : ImageGalleryBase {
		public override DXImageGalleryDataModel DataModel { get { return DXImageGalleryStorage.Default.DataModel; } }
		public override ImageGalleryStorage Storage { get { return DXImageGalleryStorage.Default; } }
		protected override DXImageGalleryControlOptions CreateOptions() {
			return new DXImageGalleryControlOptions();
		}
		protected override void SavePropertiesCore(ImagePickerFormPropertyStore store) {
			store.AddProperty("UseLargeImages", Options.UseLargeImages);
			store.AddProperty("UseSmallImages", Options.UseSmallImages);
			store.AddProperty("UseColoredImages", Options.UseColoredImages);
			store.AddProperty("UseGrayScaledImages", Options.UseGrayScaledImages);
			store.AddProperty("UseOffice2013Images", Options.UseOffice2013Images);
			store.AddProperty("UseDevAVImages", Options.UseDevAVImages);
		}
		/// <summary>
		/// Each flag passes its current value as the fallback, so a key missing from the store
		/// leaves that option as it is; save and restore must use the same key names.
		/// </summary>
		protected override void RestorePropertiesCore(ImagePickerFormPropertyStore store) {
			Options.UseLargeImages = store.RestoreBoolProperty("UseLargeImages", Options.UseLargeImages);
			Options.UseSmallImages = store.RestoreBoolProperty("UseSmallImages", Options.UseSmallImages);
			Options.UseColoredImages = store.RestoreBoolProperty("UseColoredImages", Options.UseColoredImages);
			Options.UseGrayScaledImages = store.RestoreBoolProperty("UseGrayScaledImages", Options.UseGrayScaledImages);
			Options.UseOffice2013Images = store.RestoreBoolProperty("UseOffice2013Images", Options.UseOffice2013Images);
			Options.UseDevAVImages = store.RestoreBoolProperty("UseDevAVImages", Options.UseDevAVImages);
		}
		protected override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
			var galleryItem = new GalleryItem { Caption = item.Name, Hint = item.FriendlyName, Tag = item };
			// The cast expects every item of this storage to be a RasterImageGalleryItem; any
			// other item type throws InvalidCastException.
			galleryItem.ImageOptions.Image = ((RasterImageGalleryItem)item).Image;
			return galleryItem;
		}
	}
}
