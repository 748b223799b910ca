/*
 * Lists the fill palette for skin color editors and leaves the color kind to subclasses such as
 * the Back and Border editors.
 */
using System.Collections.Generic;
using System.Drawing;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.Colors;

namespace DevExpress.Utils.Design {
	public abstract class DXFillSkinColorEditor : DXColorEditor {
		/// <summary>
		/// Each entry keeps its palette name, so stored "@" names still match, but takes the value
		/// resolved for the given look and feel.
		/// </summary>
		public override List<Color> GetDXSkinColors(UserLookAndFeel activeLookAndFeel) {
			List<Color> colors = new List<Color>();
			foreach(Color color in LookAndFeel.DXSkinColors.FillColors.InnerColors)
				colors.Add(ColorCreator.Create(color.Name, DXSkinColorHelper.GetDXSkinColor(color, activeLookAndFeel)));
			return colors;
		}
	}
}
