/*
 * A label whose appearance comes from WinSettingsViewLabelAppearanceObject.
 */
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	class WinSettingsViewLabel : LabelControl {
		public WinSettingsViewLabel() {
		}
		protected override AppearanceObject CreateAppearance() {
			return new WinSettingsViewLabelAppearanceObject();
		}		
	}
}
