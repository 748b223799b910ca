/*
 * Shows text as a warning message box with one OK button, drawn with the look-and-feel given at
 * construction; a null caption falls back to "Warning".
 */
using DevExpress.LookAndFeel;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {

    sealed class DefaultWinFormsProjectMessageService : IVsWinFormsProjectMessageService {
        readonly UserLookAndFeel lookAndFeel;

        public DefaultWinFormsProjectMessageService(UserLookAndFeel lookAndFeel) {
            this.lookAndFeel = lookAndFeel;
        }
        void IVsWinFormsProjectMessageService.ShowMessage(string text, string caption) {
            XtraDesignMessageBox.Show(lookAndFeel, text, caption ?? "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
    }
}
