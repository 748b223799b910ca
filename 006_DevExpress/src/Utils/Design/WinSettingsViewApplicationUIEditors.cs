/*
 * Check-edit options for choosing an application UI mode in the settings view: the base stores the
 * mode in the inherited Tag, and each subclass fixes one mode (Default, TouchUI, CompactUI).
 */
using System.ComponentModel;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	class WinSettingsViewApplicationUIEditBase : WinSettingsViewGroupCheckEdit {
		public WinSettingsViewApplicationUIEditBase(WinFormsSettingsViewController.ApplicationUIMode applicationUI) {
			base.Tag = applicationUI;
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public new WinFormsSettingsViewController.ApplicationUIMode Tag {
			get {
				return (WinFormsSettingsViewController.ApplicationUIMode)base.Tag;
			}
		}
	}
	class WinSettingsViewDefaultApplicationUIEdit : WinSettingsViewApplicationUIEditBase {
		public WinSettingsViewDefaultApplicationUIEdit() : base(WinFormsSettingsViewController.ApplicationUIMode.Default) { }
	}
	class WinSettingsViewTouchApplicationUIEdit : WinSettingsViewApplicationUIEditBase {
		public WinSettingsViewTouchApplicationUIEdit() : base(WinFormsSettingsViewController.ApplicationUIMode.TouchUI) { }
	}
	class WinSettingsViewCompactApplicationUIEdit : WinSettingsViewApplicationUIEditBase {
		public WinSettingsViewCompactApplicationUIEdit() : base(WinFormsSettingsViewController.ApplicationUIMode.CompactUI) { }
	}
}
