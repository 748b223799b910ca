using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// https://docs.microsoft.com/en-us/visualstudio/extensibility/ux-guidelines/fonts-and-formatting-for-visual-studio?view=vs-2022#segoe-ui
	/// Some Window controls display certain information in a Monospace font. This includes print previews, text or code editors, XML viewers, or similar situations where glyph alignment is important.
	/// Windows currently defaults this font to Consolas.
	/// Tools such as the File > Page Setup Dialog Box or printer configuration will continue to appear in Tahoma for the time being.
	/// Windows Desktop tools, such as Calculator or Character Map, are in Segoe UI.
	/// The Windows Charms Bar, its dependent controls and tools, have been moved to Segoe UI.
	/// </summary>
	internal static class FontBehaviorTypeHelper {
		/// <summary>
		/// Two behaviors are equal when identical, or when both belong to the same family group,
		/// Tahoma, Segoe UI or Windows font, in either its Use or its Force form. UseTahoma equals
		/// ForceTahoma, but UseTahoma does not equal UseSegoeUI.
		/// </summary>
		public static bool AreEqual(FontBehaviorType x, FontBehaviorType y) {
			if( x.Behavior != y.Behavior) {
				if(!x.IsTahomaBehavior() || !y.IsTahomaBehavior() ) {
					if (!x.IsSegoeUIBehavior() || !y.IsSegoeUIBehavior()) {
						if (!x.IsWindowDefaultBehavior() || !y.IsWindowDefaultBehavior())
							return false;
					}
				}
			}
			return true;
		}
	}
	/// <summary>
	/// Each check pairs the Use and Force forms of one font family.
	/// </summary>
	internal static class FontBehaviorTypeExtensions {
		public static bool IsTahomaBehavior(this FontBehaviorType @this) {
			return @this.Behavior == WindowsFormsFontBehavior.UseTahoma
				|| @this.Behavior == WindowsFormsFontBehavior.ForceTahoma;
		}
		public static bool IsSegoeUIBehavior(this FontBehaviorType @this) {
			return @this.Behavior == WindowsFormsFontBehavior.UseSegoeUI
				|| @this.Behavior == WindowsFormsFontBehavior.ForceSegoeUI;
		}
		public static bool IsWindowDefaultBehavior(this FontBehaviorType @this) {
			return @this.Behavior == WindowsFormsFontBehavior.UseWindowsFont
				|| @this.Behavior == WindowsFormsFontBehavior.ForceWindowsFont;
		}
	}
}
