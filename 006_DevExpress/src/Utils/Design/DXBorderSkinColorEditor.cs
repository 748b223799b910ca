/*
 * Fill palette editor that reports Border as the kind of color it edits to the tab check.
 */
using DevExpress.LookAndFeel;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
	public class DXBorderSkinColorEditor : DXFillSkinColorEditor {
		public override DevExpress.Utils.Colors.DXSkinColorType DxSkinColorType {
			get { return Colors.DXSkinColorType.Border; }
		}
	}
}
