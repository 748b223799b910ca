/*
 * Formats an ApplicationFont as display text: the family, then the culture's list separator, then
 * the size written in that culture, followed by "pt".
 */
using System;
using System.Globalization;

namespace DevExpress.Utils.Design {
	internal static class ApplicationFontFormatHelper {
		public static String ToDisplayString(ApplicationFont appFont) {
			return ToDisplayString(appFont, CurrentCulture);
		}
		/// <summary>
		/// With a culture whose list separator is ";", family Tahoma and size 8.25 give "Tahoma;
		/// 8.25pt".
		/// </summary>
		internal static String ToDisplayString(ApplicationFont appFont, CultureInfo culture) {
			return String.Format("{0}{1} {2}pt", appFont.Family,
												 culture.TextInfo.ListSeparator,
												 appFont.Size.ToString(culture));
		}

		static CultureInfo CurrentCulture { get { return CultureInfo.CurrentCulture; } }
	}
}
