using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraEditors;
using System.Windows.Forms;
namespace DevExpress.Utils.Design.ImagePickerAddon {
    public partial class AddToResourceDialogControl : XtraUserControl {
    }
}
