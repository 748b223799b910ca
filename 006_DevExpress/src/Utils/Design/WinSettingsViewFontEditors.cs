/*
 * Check-edit options for the font behavior setting: the base stores a FontBehaviorType in the
 * inherited Tag and exposes it through a read-only typed Tag, and the six subclasses each supply
 * one value, two taken from DefaultWinFormsProjectSettings and four built from
 * WindowsFormsFontBehavior members.
 */
using System.ComponentModel;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	class WinSettingsViewFontBehaviorEditBase : WinSettingsViewGroupCheckEdit {
		public WinSettingsViewFontBehaviorEditBase(FontBehaviorType fontBehavior) {
			base.Tag = fontBehavior;
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
		public new FontBehaviorType Tag {
			get {
				return (FontBehaviorType)base.Tag;
			}
		}
	}
	class WinSettingsViewDefaultFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		public WinSettingsViewDefaultFontBehaviorEdit() : base(DefaultWinFormsProjectSettings.FontBehavior) { }
	}
	class WinSettingsViewSegoeUIFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		public WinSettingsViewSegoeUIFontBehaviorEdit() : base(new FontBehaviorType(WindowsFormsFontBehavior.UseSegoeUI)) { }
	}
	class WinSettingsViewTahomaFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		public WinSettingsViewTahomaFontBehaviorEdit() : base(new FontBehaviorType(WindowsFormsFontBehavior.UseTahoma)) { }
	}
	class WinSettingsViewWindowsDefaultFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		public WinSettingsViewWindowsDefaultFontBehaviorEdit() : base(new FontBehaviorType(WindowsFormsFontBehavior.UseWindowsFont)) { }
	}
	class WinSettingsViewMessageBoxFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		public WinSettingsViewMessageBoxFontBehaviorEdit() : base(new FontBehaviorType(WindowsFormsFontBehavior.UseControlFont)) { }
	}
	class WinSettingsViewCustomFontBehaviorEdit : WinSettingsViewFontBehaviorEditBase {
		/// <summary>
		/// Like the default editor, reads its value from DefaultWinFormsProjectSettings at
		/// construction.
		/// </summary>
		public WinSettingsViewCustomFontBehaviorEdit() : base(DefaultWinFormsProjectSettings.CustomFontBehavior) { }
	}
}
