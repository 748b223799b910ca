/*
 * A SimpleButton that draws with a WinSettingsViewAppearanceObject and exposes a way to refresh
 * its view info appearances on demand.
 */
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.ViewInfo;

namespace DevExpress.Utils.Design {
	class WinSettingsViewButton : SimpleButton {
		public WinSettingsViewButton() {
		}
		protected override AppearanceObject CreateAppearance() {
			return new WinSettingsViewAppearanceObject();
		}
		/// <summary>
		/// Called by the popup gallery form after its base UpdateButtons, so the buttons re-read
		/// their appearances.
		/// </summary>
		public void UpdateAppearances() { ViewInfo.UpdateAppearances(); }
	}
}
