/*
 * A check edit that toggles on but never off, so an already checked option stays checked.
 */
namespace DevExpress.Utils.Design {
	class WinSettingsViewGroupCheckEdit : WinSettingsViewCheckEdit {
		public sealed override void Toggle() {
			if(Checked) return;
			base.Toggle();
		}
		public WinSettingsViewGroupCheckEdit () {
		}
 }
}
