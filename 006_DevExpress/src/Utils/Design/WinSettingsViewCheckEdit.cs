/*
 * A check edit whose repository item creates WinSettingsViewAppearanceObject appearances and
 * reports AllowFocused as false. CreateRepositoryItemCore links the control to that item.
 */
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.Controls;
using System.ComponentModel;

namespace DevExpress.Utils.Design {
	class WinSettingsViewRepositoryItemCheckEdit : RepositoryItemCheckEdit {
		public WinSettingsViewRepositoryItemCheckEdit() {
		}
		protected override AppearanceObject CreateAppearanceCore(string appearanceName) {
			return new WinSettingsViewAppearanceObject(appearanceName);
		}
		/// <summary>
		/// Always false and assignments are ignored; hidden from designer serialization so no
		/// assignment is generated.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override bool AllowFocused {
			get { return false; }
			set {  }
		}
	}
	class WinSettingsViewCheckEdit : CheckEdit {
		public WinSettingsViewCheckEdit() {
		}
		protected override RepositoryItem CreateRepositoryItemCore() {
			return new WinSettingsViewRepositoryItemCheckEdit();
		}
	}
}
