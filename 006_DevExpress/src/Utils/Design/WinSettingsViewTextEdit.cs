/*
 * A text edit whose repository item creates WinSettingsViewAppearanceObject appearances.
 * CreateRepositoryItemCore links the control to that item, so the text edit and its Properties
 * share the same styling.
 */
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils.Design {
	class WinSettingsViewRepositoryItemTextEdit : RepositoryItemTextEdit {
		public WinSettingsViewRepositoryItemTextEdit() {
		}
		protected override AppearanceObject CreateAppearanceCore(string appearanceName) {
			return new WinSettingsViewAppearanceObject(appearanceName);
		}
	}
	class WinSettingsViewTextEdit : TextEdit {
		public WinSettingsViewTextEdit() : base() {
		}
		protected override RepositoryItem CreateRepositoryItemCore() {
			return new WinSettingsViewRepositoryItemTextEdit();
		}
	}
}
