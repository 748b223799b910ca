using System;
using System.Globalization;

namespace DevExpress.Utils.Design.Extensions {
	/// <summary>
	/// The app.config settings of the project are strings written and read the same way on every
	/// machine: the invariant culture, booleans as True/False, enums by name.
	/// </summary>
	public static class ConfigValueExtensions {
		public static string ConvertToString(this bool value) {
			return value.ToString(CultureInfo.InvariantCulture);
		}
		public static string ConvertToString(this float value) {
			return value.ToString("R", CultureInfo.InvariantCulture);
		}
		/// <summary>
		/// True/False in any case; anything else is refused.
		/// </summary>
		public static bool ToBoolean(this string value) {
			return bool.Parse(value.Trim());
		}
		public static float ToSingle(this string value) {
			return float.Parse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);
		}
		/// <summary>
		/// The number written, or the default when the text is no number.
		/// </summary>
		public static float ToSingle(this string value, float defaultValue) {
			float result;
			return value != null && float.TryParse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out result) ? result : defaultValue;
		}
		/// <summary>
		/// The enum value so named (case-insensitive); a name the enum lacks is refused.
		/// </summary>
		public static T ToEnum<T>(this string value) where T : struct {
			T result;
			if(value == null || !Enum.TryParse(value.Trim(), true, out result) || !Enum.IsDefined(typeof(T), result))
				throw new FormatException(string.Format("'{0}' is not a value of {1}.", value, typeof(T).Name));
			return result;
		}
	}
}
