/*
 * Fill palette editor that reports Back as the kind of color it edits to the tab check.
 */
using DevExpress.LookAndFeel;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
	public class DXBackSkinColorEditor : DXFillSkinColorEditor {
		public override DevExpress.Utils.Colors.DXSkinColorType DxSkinColorType {
			get { return Colors.DXSkinColorType.Back; }
		}
	}
}
