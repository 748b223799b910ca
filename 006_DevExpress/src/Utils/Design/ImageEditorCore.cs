/*
 * Base editor that shows design-time dialogs through the Windows Forms editor service, which opens
 * them modally from the property grid.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Data.Utils;

namespace DevExpress.Utils.Design {
    public class ImageEditorCore : UniversalImageInfoEditor {
        protected DialogResult ShowDesignTimeDialog(System.Windows.Forms.Form form, IWindowsFormsEditorService service) {
            return service.ShowDialog(form);
        }
    }
}
