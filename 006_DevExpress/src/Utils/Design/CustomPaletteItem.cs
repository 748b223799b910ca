/*
 * Represents a palette entry of the Custom kind that also carries the name of the skin it belongs
 * to and its SVG palette. Equality compares skin and palette names ignoring case, and also
 * requires equal palettes. Cloning copies the SVG palette through its own Clone.
 */
using System;
using DevExpress.XtraEditors;
using DevExpress.Skins;
using DevExpress.Utils.Svg;
namespace DevExpress.Utils.Design {
    public class CustomPaletteItem : PaletteItem {
        public string SkinName { get; set; }
        public SvgPalette Palette { get; set; }

        public CustomPaletteItem(string skinName, string paletteName, SvgPalette palette) : base(paletteName, PaletteKind.Custom) {
            this.SkinName = skinName;
            this.Palette = palette;
        }
        protected override bool EqualsTo(PaletteItem other) {
            // Only Custom-kind items can match, so regular and default palettes with the same name
            // never compare equal to a custom one.
            if(other.Kind != PaletteKind.Custom) return false;
            var item = other as CustomPaletteItem;
            return SkinName.Equals(item.SkinName, StringComparison.OrdinalIgnoreCase) && Name.Equals(item.Name, StringComparison.OrdinalIgnoreCase) && Palette.Equals(item.Palette);
        }
        protected override string BuildParams() {
            // Produces parameters such as "Custom/Ocean" for a palette named "Ocean".
            return "Custom/" + Name;
        }
        public override string ToString() {
            return Name;
        }
        protected override PaletteItem CloneCore() {
            return new CustomPaletteItem(SkinName, Name, Palette.Clone());
        }
    }
}
