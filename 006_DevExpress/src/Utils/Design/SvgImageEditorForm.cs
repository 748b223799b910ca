/*
 * Hosts the SVG image picker with SvgImagePickerFormOptions, a fixed registry path as its store
 * path, and synchronous loading. LoadData fills the shared default SVG gallery storage, whose load
 * events SvgImageEditorViewModel watches. DataLoaded then hands the loaded data to the gallery
 * page when one exists.
 */
using System.Drawing;

namespace DevExpress.Utils.Design {
    public class SvgImageEditorForm : ImageEditorFormBase {
        protected override string RegistryStorePath {
            get { return @"Software\Fabrikam\Designer\DXSvgImagePickerForm\"; }
        }
        protected override ImagePickerFormOptions CreateOptions() {
            return new SvgImagePickerFormOptions(false);
        }
        /// <summary>
        /// The cast throws if the base was built with options of another type.
        /// </summary>
        public SvgImagePickerFormOptions Options { get { return (SvgImagePickerFormOptions)base.Options; } }
        public override bool IsAsync { get { return false; } }
        public SvgImageEditorForm() : base() { }
        public SvgImageEditorForm(bool useDefaultPicker, bool allowMultiSelect, Size? desiredImageSize) : 
            base(new SvgImagePickerFormOptions(useDefaultPicker, allowMultiSelect, desiredImageSize, false)) { }
        public SvgImageEditorForm(ImagePickerFormOptions options) : base(options) { }
        public override void LoadData() {
            DXSvgImageGalleryStorage.Default.Load();
        }
        public override void DataLoaded() {
            if(SvgImageGalleryPage != null)
                SvgImageGalleryPage.DataLoad();
        }
    }
}
