/*
 * Turns a font glyph code into a 32x32 SVG image whose single text element draws that glyph in the
 * configured font family and fill color. Build parses the markup that BuildCode returns.
 */
using System.IO;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public class FontIconSvgBuilder {
        public FontIconSvgBuilder() {
            FontFamily = "dx-font-icons";
            ColorName = "Black";
            ColorHexValue = "#727272";
        }

        public string FontFamily { get; set; }
        public string ColorName { get; set; }
        public string ColorHexValue { get; set; }
        public SvgImage Build(int number) {
            using(Stream stream = GetStreamFromString(BuildCode(number))) {
                return SvgImage.FromStream(stream);
            }
        }
        public string BuildCode(int number) {
            return BuildAsText(number);
        }

        /// <summary>
        /// In the template, {0} and {3} both use ColorName as the CSS class name, {1} is the fill
        /// value, {2} the font family and {4} the glyph as a numeric character reference, so 65
        /// gives &amp;#65;. The doubled braces are literal braces for string.Format.
        /// </summary>
        string BuildAsText(int number) {
            return string.Format(@"<svg version='1.1' id='Layer1' xmlns='http://www.w3.org/2000/svg' xmlns:xlink='http://www.w3.org/1999/xlink' x='0px' y='0px' viewBox='0 0 32 32' style='enable-background:new 0 0 32 32;' xml:space='preserve'>
	<style type='text/css'>
		.{0}
		{{
			fill:{1};
			font-family:'{2}';
			font-size:32px;
		}}
	</style>
	<text x='0' y='32' class='{3}'>&#{4};</text>
</svg>", ColorName, ColorHexValue, FontFamily, ColorName, number);
        }
        /// <summary>
        /// The stream is flushed and then rewound to position 0, so SvgImage.FromStream reads the
        /// markup from its start.
        /// </summary>
        static Stream GetStreamFromString(string s) {
            var stream = new MemoryStream();
            var writer = new StreamWriter(stream);
            writer.Write(s);
            writer.Flush();
            stream.Position = 0;
            return stream;
        }
    }
}
