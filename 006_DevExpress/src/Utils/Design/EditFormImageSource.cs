/*
 * Exposes two images from the shared 16-pixel designer image list, looked up by fixed index on
 * each access.
 */
using DevExpress.Utils;
using DevExpress.Utils.Extensions;
using DevExpress.XtraEditors.Designer.Utils;

namespace DevExpress.Utils.Design {
    static class EditFormImageSource {
        public static System.Drawing.Image UpButtonImage => XtraFrame.DesignerImages16.Images[12];
        public static System.Drawing.Image DownButtonImage => XtraFrame.DesignerImages16.Images[13];
    }
}
