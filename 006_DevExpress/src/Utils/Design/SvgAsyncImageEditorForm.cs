/*
 * Same SVG picker form as SvgImageEditorForm, but it reports IsAsync as true; its constructors
 * pass options through with the last SvgImagePickerFormOptions argument set to false.
 */
using System.Drawing;

namespace DevExpress.Utils.Design {
    public class SvgAsyncImageEditorForm : SvgImageEditorForm {
        public override bool IsAsync { get { return true; } }
        public SvgAsyncImageEditorForm() : base() { }
        public SvgAsyncImageEditorForm(bool useDefaultPicker, bool allowMultiSelect, Size? desiredImageSize) : 
            base(new SvgImagePickerFormOptions(useDefaultPicker, allowMultiSelect, desiredImageSize, false)) { }
        public SvgAsyncImageEditorForm(ImagePickerFormOptions options) : base(options) { }
    }
}
