/*
 * Lists the skin's icon color palette and reports Icon as the kind of color it edits to the tab
 * check.
 */
using System.Collections.Generic;
using System.Drawing;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.Colors;

namespace DevExpress.Utils.Design {
	public class DXIconSkinColorEditor : DXColorEditor {
		public override DXSkinColorType DxSkinColorType {
			get { return DXSkinColorType.Icon; }
		}
		/// <summary>
		/// Builds new named colors from the icon palette, each holding the value resolved for the
		/// given look and feel so the swatches show the current skin.
		/// </summary>
		public override List<Color> GetDXSkinColors(UserLookAndFeel activeLookAndFeel) {
			List<Color> colors = new List<Color>();
			foreach(Color color in LookAndFeel.DXSkinColors.IconColors.InnerColors)
				colors.Add(ColorCreator.Create(color.Name, DXSkinColorHelper.GetDXSkinColor(color, activeLookAndFeel)));
			return colors;
		}
	}
}
