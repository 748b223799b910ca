/*
 * Parses a skin setting with an optional "Skin/" or "CompactSkin/" prefix into a skin name and a
 * compact flag.
 */
using System;
using System.Text.RegularExpressions;

namespace DevExpress.Utils.Design {
	internal sealed class SkinNameRegex : AppSettingRegex {
		const String Pattern = "^(?<SkinControlFlag>Skin\\/|CompactSkin\\/)?(?<SkinName>.*?)$";

		public SkinNameRegex()
			: base(Pattern) {
		}

		public String ParseSkin(String input, out Boolean compact) {
			compact = false;
			// Every empty-result path leaves compact false.
			if (String.IsNullOrEmpty(input))
				return String.Empty;
			Match match = Regex.Match(input);
			if (!match.Success)
				return String.Empty;
			// Matching ignores case, so "skin/Blue" captures the flag "skin/", which falls to
			// default and returns an empty name. "CompactSkin/Blue" gives "Blue" with compact
			// true.
			switch (match.Groups["SkinControlFlag"].Value) {
				case "":
				case "Skin/":
					compact = false;
					break;
				case "CompactSkin/":
					compact = true;
					break;
				default:
					return String.Empty;
			}
			return match.Groups["SkinName"].Value;
		}
	}
}
