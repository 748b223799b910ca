/*
 * A lookup edit whose repository item creates WinSettingsViewAppearanceObject appearances. The
 * control exposes DataSource directly.
 */
using System.ComponentModel;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils.Design {	
	class WinSettingsViewRepositoryItemLookUpEdit : RepositoryItemLookUpEdit {
		public WinSettingsViewRepositoryItemLookUpEdit() {
		}
		protected override DevExpress.Utils.AppearanceObject CreateAppearanceCore(string appearanceName) {
			return new DevExpress.Utils.Design.WinSettingsViewAppearanceObject(appearanceName);
		}
	}
	class WinSettingsViewLookUpEdit : DevExpress.XtraEditors.LookUpEdit {
		public WinSettingsViewLookUpEdit() : base() {
		}
		protected override DevExpress.XtraEditors.Repository.RepositoryItem CreateRepositoryItemCore() {
			return new DevExpress.Utils.Design.WinSettingsViewRepositoryItemLookUpEdit();
		}
		/// <summary>
		/// Forwards to Properties.DataSource without storing anything itself; hidden from the
		/// designer so the binding is set only in code.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object DataSource {
			get {
				return Properties.DataSource;
			}
			set {
				Properties.DataSource = value;
			}
		}
	}
}
