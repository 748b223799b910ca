/*
 * Opens the image gallery picker and returns the images chosen on its active page. The picker
 * options include the collection's image size when the context provides one. The method returns
 * null unless the dialog closes with OK, which includes the case where no UI service exists to
 * show it, and the form is disposed either way.
 */
using DevExpress.Utils.Images;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design.Images;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class ImageCollectionGalleryImageFactory : ImageCollectionImageFactoryBase {
        protected override IEnumerable<IImageInfo<object>> CreateCore(ImageCollectionDesignTimeContext context) {
            DXImagePickerFormOptions options = new DXImagePickerFormOptions(false, true, context.GetImageSize(), true);
            using(ImageEditorFormBase frm = ImageEditorFactory.Store(ImageCollectionItemKind.DevExpress_Images).CreateForm(context.ServiceProvider, options, null, null, null)) {
                if(ShowDialog(frm, context) == DialogResult.OK) 
                    return (IEnumerable<IImageInfo<object>>)GetValues(frm);
            }
            return null;
        }
        protected override IEnumerable<object> GetValues(DesignTimeEditorForm form) {
            // CreateCore casts this result to a sequence of IImageInfo<object>, so a page that
            // yields other item types makes that cast throw InvalidCastException.
            return ((ImageEditorFormBase)form).ActivePage.GetValue();
        }
    }
}
