/*
 * Lets the design-time collection editor edit a sequence of Image values by wrapping each image in
 * an ImageWrapper while the form is open. SetEditValueToCollectionForm turns an incoming
 * IEnumerable<Image> into a list of new wrappers, or an empty list when the value is not such a
 * sequence. The form edits those wrappers with an image preview, and
 * SetEditValueFromCollectionForm projects them back into an Image array. New items are blank
 * ImageWrapper instances, and every item is listed under the fixed text "Image".
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.Utils.Design;
using DevExpress.Utils.Design.Behavior;

namespace DevExpress.Utils.Behavior.Design {
    public class BannerBehaviorPropertiesImagesCollectionEditor : DXCollectionEditor {
        public BannerBehaviorPropertiesImagesCollectionEditor(System.Type type) : base(type) { }
        protected override object CreateCustomInstance(System.Type itemType) {
            return new ImageWrapper();
        }
        protected override DXCollectionEditorBase.ItemTypeInfo[] CreateNewItemTypeInfos() {
            return new DXCollectionEditorBase.ItemTypeInfo[] { new DXCollectionEditorBase.ItemTypeInfo() { Type = typeof(ImageWrapper) } };
        }
        protected override string GetDisplayText(object value) {
            return "Image";
        }
        protected override DXCollectionEditorBase.UISettings GetCollectionEditorUISettings() {
            return new DXCollectionEditorBase.UISettings() { PreviewControl = new ImageDXCollectionPreviewControl() };
        }
        public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, System.IServiceProvider provider, object value) {
            return base.EditValue(context, provider, value);
        }
        public override object SetEditValueFromCollectionForm(object editValue) {
            IEnumerable<ImageWrapper> wrappers = editValue as IEnumerable<ImageWrapper>;
            // The order of the wrappers is kept, and a wrapper with no image becomes a null entry
            // in the array.
            return wrappers.Select(e => e.Image).ToArray();
        }
        public override object SetEditValueToCollectionForm(object editValue) {
            List<ImageWrapper> wrappers = new List<ImageWrapper>();
            IEnumerable<Image> items = editValue as IEnumerable<Image>;
            if(items != null) {
                foreach(var item in items)
                    wrappers.Add(new ImageWrapper() { Image = item });
            }
            return wrappers;
        }
    }
}
