/*
 * Picker options that edit both raster and vector images, with Resources added to EditingType when
 * UseDefaultPicker is set.
 */
using System.Drawing;
namespace DevExpress.Utils.Design {
	public class ImageOptionsPickerFormOptions : ImagePickerFormOptions {
		public ImageOptionsPickerFormOptions(bool useDefaultPicker, bool allowGalleryMultiSelect, Size? allowDesiredImageSize, bool allowDevExpressImagesDirectUsage = false) : base(useDefaultPicker, allowGalleryMultiSelect, allowDesiredImageSize, allowDevExpressImagesDirectUsage) { }
		/// <summary>
		/// Both flags are set together, so the form adds raster and vector tabs, plus font icons
		/// when available.
		/// </summary>
		protected override ImageTypeEditing ImageTypeEditing => ImageTypeEditing.Raster | ImageTypeEditing.Vector;
	}
}
