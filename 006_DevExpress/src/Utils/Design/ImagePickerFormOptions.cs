/*
 * Abstract base for the settings an image picker dialog reads: default resource picker,
 * multi-select, desired size, image source, selected item, resource type and content show mode.
 * Subclasses choose the edited image kinds through the protected ImageTypeEditing flag, which
 * EditingType merges with Resources.
 */
using System.Drawing;

namespace DevExpress.Utils.Design {
	public abstract class ImagePickerFormOptions {
		protected abstract ImageTypeEditing ImageTypeEditing { get; }
		/// <summary>
		/// Defaults: default picker on, no multi-select, no desired size.
		/// </summary>
		public ImagePickerFormOptions() : this(true, false, null) { }
		/// <summary>
		/// Every instance starts with the Default image source, no selected item, the Form resource
		/// type and the All content show mode; only the four arguments vary.
		/// </summary>
		public ImagePickerFormOptions(bool useDefaultPicker, bool allowGalleryMultiselect, Size? desiredImageSize, bool allowDevExpressImagesDirectUsage = false) {
			UseDefaultPicker = useDefaultPicker;
			AllowGalleryMultiSelect = allowGalleryMultiselect;
			DesiredImageSize = desiredImageSize;
			ImageSource = DXImageGalleryImageSource.Default;
			SelectedItem = null;
			AllowDevExpressImagesDirectUsage = allowDevExpressImagesDirectUsage;
			ResourceType = DXImageGalleryResourceType.Form;
			PickerContentShowMode = ImagePickerContentShowMode.All;
		}
		public bool UseDefaultPicker { get; set; }
		public bool AllowDevExpressImagesDirectUsage { get; set; }
		public bool AllowGalleryMultiSelect { get; set; }
		public Size? DesiredImageSize { get; set; }
		public DXImageGalleryImageSource ImageSource { get; set; }
		public DXImageGalleryItem SelectedItem { get; set; }
		public virtual DXImageGalleryResourceType ResourceType { get; set; }
		public virtual bool SupportResourceTypeSelector => true;
		public ImagePickerContentShowMode PickerContentShowMode { get; set; }
		/// <summary>
		/// False when SelectedItem is null or the source is not Gallery.
		/// </summary>
		public bool IsLargeGalleryImage { get { return ImageSource == DXImageGalleryImageSource.Gallery && SelectedItem?.ItemSize == DXImageGalleryItemSize.Large; } }
		/// <summary>
		/// Example: UseDefaultPicker true with a Raster subclass gives Resources|Raster;
		/// UseDefaultPicker false with None gives None, so the form adds no tabs.
		/// </summary>
		public ImageTypeEditing EditingType {
			get {
				var result = ImageTypeEditing.None;
				if(UseDefaultPicker) result |= ImageTypeEditing.Resources;
				result |= ImageTypeEditing;
				return result;
			}
		}
	}
}
