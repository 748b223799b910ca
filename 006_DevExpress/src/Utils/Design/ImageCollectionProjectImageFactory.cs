/*
 * Shows the image picker limited to project resources and returns the images the user selected.
 * The resource-picker UI wrapper and the form are both disposed when the method leaves. The form
 * is stored in context.Form and given the context's services before it is shown. Only an OK result
 * produces a value; otherwise the method returns null.
 */
using DevExpress.Utils.Images;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design.Images;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class ImageCollectionProjectImageFactory : ImageCollectionImageFactoryBase {
        protected override IEnumerable<IImageInfo<object>> CreateCore(ImageCollectionDesignTimeContext context) {
            using(ProjectResourcePickerUIWrapper ui = new ProjectResourcePickerUIWrapper(context))
            using(ImageEditorFormBase frm = ImageEditorFactory.Store(ImageCollectionItemKind.DevExpress_Images).CreateForm(context.Component.Site, new DXImagePickerFormOptions(true), typeof(System.Drawing.Bitmap), context.Collection, ui)) {
                context.Form = frm;
                frm.Options.PickerContentShowMode = ImagePickerContentShowMode.ProjectResourceScope;
                frm.InitServices(context.ServiceProvider, ui, null);
                if(ShowDialog(frm, context) == DialogResult.OK) 
                    return (IEnumerable<IImageInfo<object>>)GetValues(frm);
            }
            return null;
        }
        protected override IEnumerable<object> GetValues(DesignTimeEditorForm form) {
            return ((ImageEditorFormBase)form).ActivePage.GetValue();
        }
    }
}
