/*
 * Supplies a font family and size in two forms. One is a fixed default built once when the type
 * loads; the other is AppearanceObject.DefaultFont, read fresh on each call.
 */
using System;
using System.Drawing;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
	internal static class FontUtils {
		static readonly Font defaultFont = CreateDefaultFont();

		public static String GetDefaultFontFamily() {
			return defaultFont.FontFamily.Name;
		}
		public static Single GetDefaultFontSize() {
			return defaultFont.Size;
		}
		public static Single GetCurrentFontSize() {
			return AppearanceObject.DefaultFont.Size;
		}
		public static String GetCurrentFontFamily() {
			return AppearanceObject.DefaultFont.FontFamily.Name;
		}

		/// <summary>
		/// Builds Tahoma at the system default size; if creating it throws, the system default font
		/// is used instead.
		/// </summary>
		static Font CreateDefaultFont() {
			try {
				return new Font(new FontFamily("Tahoma"), SystemFonts.DefaultFont.Size);
			} catch {
				// do nothing.
			}
			return SystemFonts.DefaultFont;
		}
	}
}
