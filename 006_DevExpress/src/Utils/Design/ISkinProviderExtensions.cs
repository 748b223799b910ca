/*
 * Lets a skin provider build an SVG palette for a given object state, defaulting to Normal, by
 * delegating to SvgPaletteHelper.
 */
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public static class ISkinProviderExtensions {
        public static ISvgPaletteProvider CreatePalette(this ISkinProvider @this, ObjectState objectState = ObjectState.Normal) {
            return SvgPaletteHelper.GetSvgPalette(@this, objectState);
        }
    }
}
