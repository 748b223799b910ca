/*
 * SVG picker options: the image-type flag is Vector, or None when built with onlyResourcePicker
 * true, which leaves Resources from the parameterless base default.
 */
using System.Drawing;

namespace DevExpress.Utils.Design {
    public class SvgImagePickerFormOptions : ImagePickerFormOptions {
		bool onlyResourcePicker;
		public SvgImagePickerFormOptions(bool onlyResourcePicker = false) {
			this.onlyResourcePicker = onlyResourcePicker;
		}
		/// <summary>
		/// This constructor leaves onlyResourcePicker false, so instances built with it always edit
		/// vector images.
		/// </summary>
		public SvgImagePickerFormOptions(bool useDefaultPicker, bool allowGalleryMultiSelect, Size? allowDesiredImageSize, bool allowDevExpressImagesDirectUsage = false) : base(useDefaultPicker, allowGalleryMultiSelect, allowDesiredImageSize, allowDevExpressImagesDirectUsage) { }
		protected override ImageTypeEditing ImageTypeEditing {
			get {
				if(onlyResourcePicker)
					return ImageTypeEditing.None;
				return ImageTypeEditing.Vector;
			}
		}
	}
}
