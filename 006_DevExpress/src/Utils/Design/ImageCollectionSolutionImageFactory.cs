/*
 * Lets the user pick images from the solution's referenced assemblies in a raster selection form.
 * The form is initialised from the context before it is shown. The selection is returned on OK;
 * otherwise the method returns null.
 */
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Utils.Design.Images;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class ImageCollectionSolutionImageFactory : ImageCollectionImageFactoryBase {
        protected override IEnumerable<IImageInfo<object>> CreateCore(ImageCollectionDesignTimeContext context) {
            var frm = new RasterProjectImageSelectionForm(context);
            frm.InitEditingObject(context);
            if(ShowDialog(frm, context) == DialogResult.OK)
                return (IEnumerable<IImageInfo<object>>)GetValues(frm);
            return null;
        }
        protected override IEnumerable<object> GetValues(DesignTimeEditorForm form) {
            // CreateCore casts this value to a sequence of IImageInfo<object>.
            return ((BaseProjectImageSelectionForm)form).GetValue();
        }
    }
}
