/*
 * Raster picker options. With onlyResourcePicker true the image-type flag is None, so EditingType
 * rests on UseDefaultPicker alone, which the parameterless base constructor sets to true;
 * otherwise the flag is Raster.
 */
using System.Drawing;

namespace DevExpress.Utils.Design {
    public class DXImagePickerFormOptions : ImagePickerFormOptions {
		bool onlyResourcePicker;
		public DXImagePickerFormOptions(bool onlyResourcePicker = false) {
			this.onlyResourcePicker = onlyResourcePicker;
		}
		/// <summary>
		/// This constructor leaves onlyResourcePicker false, so instances built with it always edit
		/// raster images.
		/// </summary>
		public DXImagePickerFormOptions(bool useDefaultPicker, bool allowGalleryMultiSelect, Size? allowDesiredImageSize, bool allowDevExpressImagesDirectUsage = false) : base(useDefaultPicker, allowGalleryMultiSelect, allowDesiredImageSize, allowDevExpressImagesDirectUsage) { }
		protected override ImageTypeEditing ImageTypeEditing {
			get {
				if(onlyResourcePicker)
					return ImageTypeEditing.None;
				return ImageTypeEditing.Raster;
			}
		}
	}
}
