/*
 * Parses a font setting string into an ApplicationFont. The family and an optional size come from
 * named regex groups, and a callback supplies the size when none is given.
 */
using System;
using System.Text.RegularExpressions;

using DevExpress.Utils.Design.Extensions;

namespace DevExpress.Utils.Design {
	internal sealed class ApplicationFontRegex : AppSettingRegex {
		readonly Func<Single> getDefaultFontSize;
		/// <summary>
		/// For "Tahoma; 8.25" the lazy family group stops at "Tahoma", the separator group takes ";
		/// ", and FontSize gets "8.25".
		/// </summary>
		const String Pattern = @"^(?<FontFamily>[^;]+?){1}(\s*\;\s*)?(?<FontSize>\s*[0-9]{1,2}.?[0-9]{0,2}\s*)?$";

		public ApplicationFontRegex(Func<Single> getDefaultFontSize)
			: base(Pattern) {
			Guard.ArgumentNotNull(getDefaultFontSize, "getDefaultFontSize");
			this.getDefaultFontSize = getDefaultFontSize;
		}

		public ApplicationFont ParseFont(String input) {
			// Null or empty input, or text the pattern rejects, yields null rather than a font.
			if (String.IsNullOrEmpty(input))
				return null;
			Match match = Regex.Match(input);
			if (!match.Success)
				return null;
			return new ApplicationFont(GetFontFamily(match), GetFontSize(match));
		}

		String GetFontFamily(Match match) {
			return match.Groups["FontFamily"].Value;
		}
		Single GetFontSize(Match match) {
			Group fontSizeGroup = match.Groups["FontSize"];
			// Input "Tahoma" alone leaves FontSize unmatched, so the size comes from the
			// default-size callback.
			if (!fontSizeGroup.Success)
				return getDefaultFontSize();
			return fontSizeGroup.Value.ToSingle();
		}
	}
}
