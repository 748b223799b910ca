/*
 * Produces a panel line holding one SeparatorControl with a scaled 6-pixel left padding: an
 * auto-sized divider normally, or a zero-height, non-auto-sized spacer when emptyLine is set.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	internal class DXDesignerSeparatorLine : DXDesignerActionPanelLine {
		bool emptyLine;
		public DXDesignerSeparatorLine(DxDesignerActionPanel panel, bool isSubSeparator, bool emptyLine = false)
			: base(panel, null, null) {
			this.emptyLine = emptyLine;
		}
		protected override List<Control> GetControlsCore() {
			List<Control> controls = new List<Control>();
			SeparatorControl separator = new SeparatorControl();
			separator.AutoSize = !emptyLine;
			separator.Padding = ScaleUtils.ScalePadding(new Padding(6, 0, 0, 0));
			if(emptyLine) {
				separator.Height = 0;
			}
			controls.Add(separator);
			return controls;
		}
		public override bool LineEquals(DXDesignerActionPanelLine line) {
			// Any two separator lines match, whatever their emptyLine value, so Recreate can reuse
			// one in place of another.
			return GetType() == line.GetType();
		}
	}
}
