/*
 * Picker options for SVG image collections: inherits vector editing from SvgImagePickerFormOptions
 * but hides the resource-type selector and pins the resource type to Form.
 */
namespace DevExpress.Utils.Design {
	public class SvgImageCollectionPickerFormOptions : SvgImagePickerFormOptions {
		public SvgImageCollectionPickerFormOptions(bool onlyResourcePicker = false) : base(onlyResourcePicker) { }
		public SvgImageCollectionPickerFormOptions(bool useDefaultPicker, bool allowGalleryMultiSelect, System.Drawing.Size? allowDesiredImageSize, bool allowDevExpressImagesDirectUsage = false) : base(useDefaultPicker, allowGalleryMultiSelect, allowDesiredImageSize, allowDevExpressImagesDirectUsage) { }
		public override bool SupportResourceTypeSelector => false;
		public override DXImageGalleryResourceType ResourceType {
			get { return DXImageGalleryResourceType.Form; }
			// The setter ignores assignments, so restored or stored values never change the type.
			set { }
		}
	}
}
