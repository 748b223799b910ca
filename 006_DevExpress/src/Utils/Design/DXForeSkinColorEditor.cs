/*
 * Lists the skin's fore color palette and reports Fore, the one kind that also gets the skin tab
 * when the component does not support skin colors.
 */
using System.Collections.Generic;
using System.Drawing;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.Colors;

namespace DevExpress.Utils.Design {
	public class DXForeSkinColorEditor : DXColorEditor {
		public override DXSkinColorType DxSkinColorType {
			get { return DXSkinColorType.Fore; }
		}
		/// <summary>
		/// Builds new named colors from the fore palette, each holding the value resolved for the
		/// given look and feel so the swatches show the current skin.
		/// </summary>
		public override List<Color> GetDXSkinColors(UserLookAndFeel activeLookAndFeel) {
			List<Color> colors = new List<Color>();
			foreach(Color color in LookAndFeel.DXSkinColors.ForeColors.InnerColors)
				colors.Add(ColorCreator.Create(color.Name, DXSkinColorHelper.GetDXSkinColor(color, activeLookAndFeel)));
			return colors;
		}
	}
}
