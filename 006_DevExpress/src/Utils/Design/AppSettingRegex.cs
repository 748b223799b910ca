/*
 * Base for settings parsers: keeps one compiled, case-insensitive regex built from a subclass's
 * pattern and exposes it to subclasses.
 */
using System;
using System.Text.RegularExpressions;

namespace DevExpress.Utils.Design {
	internal abstract class AppSettingRegex {
		readonly Regex regex;
		protected AppSettingRegex(String pattern) {
			this.regex = new Regex(pattern, RegexOptions.Compiled | RegexOptions.IgnoreCase);
		}
		protected Regex Regex { get { return regex; } }
	}
}
