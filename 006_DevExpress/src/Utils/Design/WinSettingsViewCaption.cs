/*
 * A label whose separator line is always shown. The constructor sets the base LineVisible once;
 * the hiding property always returns true and ignores any assignment.
 */
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors.Controls;
using System.ComponentModel;
namespace DevExpress.Utils.Design {
	class WinSettingsViewCaption: LabelControl {
		public WinSettingsViewCaption() {
			base.LineVisible = true;
		}
		/// <summary>
		/// Hidden from the property grid and designer serialization so the fixed value is never
		/// written into designer code.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new bool LineVisible {
			get { return true; }
			set { }
		}
		protected override AppearanceObject CreateAppearance() {
			return new WinSettingsViewCaptionAppearanceObject();
		}
	}
}
