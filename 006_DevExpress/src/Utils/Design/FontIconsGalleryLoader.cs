/*
 * Builds the font-icon gallery model. It finds the first installed font among the family names
 * from FontIcons, enumerates its glyph codes and turns each code into an SVG item with a caption
 * and metadata. When none of the fonts resolves, it returns an empty model.
 */
using System.Collections.Generic;
using DevExpress.Utils;
using DevExpress.Utils.Design.Svg;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;
using System.Drawing;

namespace DevExpress.Utils.Design {
    public static class FontIconsGalleryLoader {
        const string categoryName = "Font Icons";
        const string defaultCaption = "font-icon";
        const string defaultColorName = "Black";
        const string defaultColorHexValue = "#727272";
        const string svgExt = ".svg";
        public static DXImageGalleryDataModel Load(DevExpress.Skins.ISkinProvider provider) {
            var model = new DXImageGalleryDataModel();
            var fonts = FontIcons.GetFontFamilies();
            Font font = GetFirstExistingFont(fonts);
            if (font == null)
                return model;
            var svgBuilder = new FontIconSvgBuilder();
            var glyphNumbers = FontIcons.GetFontUnicodeIndexes(font);
            foreach (var num in glyphNumbers) {
                // Skips codes up to 32, the space and the control characters, so 33 is the first
                // code kept.
                if (num <= ' ') continue;
                SvgImage image = svgBuilder.Build(num);
                FontIconGalleryItem item = CreateItem(image, num, provider);
                model.AddItem(item);
            }
            return model;
        }
        /// <summary>
        /// Returns the first name that FontFamilyCache resolves, in list order, as a 10-point font,
        /// or null if none resolves. That font is only used to ask FontIcons for glyph codes.
        /// </summary>
        static Font GetFirstExistingFont(IEnumerable<string> names) {
            FontFamily fm;
            foreach (var name in names) {
                if (FontFamilyCache.TryGetValue(name, out fm))
                    return new Font(fm, defaultFontSize);
            }
            return null;
        }
        internal static FontIconGalleryItem CreateItem(SvgImage svgImage, int num, DevExpress.Skins.ISkinProvider provider) {
            string[] tags;
            // The caption is the glyph's first tag when FontIcons knows it. Otherwise it is
            // "font-icon" plus the code, so an unknown 65 becomes font-icon65 with the image name
            // font-icon65.svg.
            var itemCaption = FontIcons.TryGetTags(num, out tags) ? tags[0] : defaultCaption + num.ToString();
            var imageName = itemCaption + svgExt;
            var metadata = new SvgImageMetadata(categoryName, imageName, tags, SvgImageAttributes.Default);
            return new FontIconGalleryItem(num, svgImage, provider, imageName, categoryName, metadata, defaultColorName, defaultColorHexValue, itemCaption);
        }
        const float defaultFontSize = 10.0f;
    }
}
