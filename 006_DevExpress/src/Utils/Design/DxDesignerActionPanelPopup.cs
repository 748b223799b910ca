/*
 * Hosts a DxDesignerActionPanel inside a popup container control: the constructor marks the
 * control visible, keeps the panel in Panel, gives the control a fixed Text and adds the panel to
 * its Controls.
 */
using System.Windows.Forms;
using System.ComponentModel.Design;
using DevExpress.Utils;
using DevExpress.Utils.Behaviors;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Drawing;
using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.Utils.Layout;
namespace DevExpress.Utils.Design {
	class DxDesignerActionPanelPopup : PopupContainerControl {
		public DxDesignerActionPanelPopup(DxDesignerActionPanel panel) {
			this.Visible = true;
			this.Panel = panel;
			this.Text = "DxDesignerActionTopLevelForm";
			Controls.Add(Panel);
		}
		protected ToolStripControlHost Host { get; private set; }
		protected override void OnLayout(LayoutEventArgs e) {
			base.OnLayout(e);
		}
		public DxDesignerActionPanel Panel { get; private set; }
	}
}
