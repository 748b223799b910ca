/*
 * Reports an exception by popping up an error panel anchored to the bottom of the settings view.
 * The view stays disabled while the panel is up. When the panel hides, including after a click
 * outside it, the panel is disposed and the view is re-enabled.
 */
using DevExpress.Utils;
using DevExpress.Utils.Win;
using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {

    sealed class DefaultWinFormsSettingsErrorService : IWinFormsSettingsErrorService {
        readonly XtraUserControl view;

        public DefaultWinFormsSettingsErrorService(XtraUserControl view) {
            this.view = view;
        }

        void IWinFormsSettingsErrorService.DisplayError(Exception e) {
            var errorPanel = new WinFormsSettingsErrorPanel(e);
            InitializeErrorPanel(errorPanel);
            // Each call builds its own panel, so this handler disposes only the panel that raised
            // it.
            errorPanel.Hidden += (ss, ee) => {
                ((WinFormsSettingsErrorPanel)ss).Dispose();
                view.Enabled = true;
            };
            view.Enabled = false;
            errorPanel.AdjustSize();
            errorPanel.ShowPopup();
        }

        void InitializeErrorPanel(WinFormsSettingsErrorPanel errorPanel) {
            errorPanel.OwnerControl = view;
            errorPanel.Options.AnchorType = PopupToolWindowAnchor.Bottom;
            errorPanel.Options.CloseOnOuterClick = true;
        }
    }

}
