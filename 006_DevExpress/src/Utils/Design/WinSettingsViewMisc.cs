/*
 * Appearance types for the settings views that pin text to one shared font:
 * WinSettingsDesignerViewStyle builds a Tahoma font at the system default size plus a bold copy,
 * the appearance objects assign it on construction, and their options report UseFont as true
 * whatever is set. Change notifications and change callbacks are overridden as no-ops, so edits to
 * these appearances raise nothing. The ribbon gallery and state appearance classes make the
 * gallery create these objects instead of the stock ones.
 */
using System.Drawing;
using System.ComponentModel;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.Skins;
using DevExpress.Utils.Controls;

namespace DevExpress.Utils.Design {
	class WinSettingsViewRibbonGalleryAppearances : DevExpress.XtraBars.RibbonGalleryAppearances {
		public WinSettingsViewRibbonGalleryAppearances(IAppearanceOwner owner) : base(owner) { }
		/// <summary>
		/// Each gallery appearance created here is a WinSettingsViewAppearanceObject, so it starts
		/// with DefaultFont.
		/// </summary>
		protected override AppearanceObject CreateAppearance() {
			return new WinSettingsViewAppearanceObject();
		}
		protected override StateAppearances CreateStateAppearance() {
			return new WinSettingsViewStateAppearances(this);
		}
	}
	class WinSettingsViewStateAppearances : StateAppearances {
		public WinSettingsViewStateAppearances(IAppearanceOwner owner) : base(owner) { }
		protected override AppearanceObject CreateAppearanceCore() {
			return new WinSettingsViewAppearanceObject(this, true);
		}
	}

	class WinSettingsViewAppearanceObject : DevExpress.Utils.AppearanceObject {
		public WinSettingsViewAppearanceObject()
			: this(string.Empty) {
		}
		public WinSettingsViewAppearanceObject(string appearanceName)
			: base() {
			Font = WinSettingsDesignerViewStyle.DefaultFont;
		}
		public WinSettingsViewAppearanceObject(IAppearanceOwner owner, bool reserved)
			: base(owner, reserved) {
			Font = WinSettingsDesignerViewStyle.DefaultFont;
		}
		protected override AppearanceOptions CreateOptions() {
			return new WinSettingsViewAppearanceOptions();
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new WinSettingsViewAppearanceOptions Options { get { return (WinSettingsViewAppearanceOptions)base.Options; } }
		public class WinSettingsViewAppearanceOptions : AppearanceOptions {
			public override bool UseFont {
				// The getter is fixed at true so the assigned font is applied even if nothing set
				// UseFont; the setter still stores the value in the base.
				get {
					return true;
				}
				set {
					base.UseFont = value;
				}
			}
			/// <summary>
			/// Empty overrides keep option changes from notifying any listener; handlers passed to
			/// Add and Remove are dropped.
			/// </summary>
			protected override void RaiseOnChanged(BaseOptionChangedEventArgs e) {
			}
			protected override void RaisePropertyChanged(string propertyName) {
			}
			protected override void AddChangedCoreHandler(BaseOptionChangedEventHandler handler) {
			}
			protected override void RemoveChangedCoreHandler(BaseOptionChangedEventHandler handler) {
			}
		}
		protected override Font CheckFont(Font font) {
			return font;
		}
		protected override void OnPaintChanged() {
		}
		protected override void OnChanged() {
		}
		protected override void OnSizeChanged() {
		}
	}

	class WinSettingsViewLabelAppearanceObject : DevExpress.XtraEditors.LabelControlAppearanceObject {
		public WinSettingsViewLabelAppearanceObject()
			: base() {
			Font = GetDefaultFont();
		}
		/// <summary>
		/// Called from this class's constructor, so a subclass override such as the caption variant
		/// decides the initial font; overrides should read only static state, since derived
		/// constructor bodies have not run yet.
		/// </summary>
		protected virtual Font GetDefaultFont() {
			return WinSettingsDesignerViewStyle.DefaultFont;
		}
		protected override AppearanceOptions CreateOptions() {
			return new WinSettingsViewLabelAppearanceOptions();
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new WinSettingsViewLabelAppearanceOptions Options { get { return (WinSettingsViewLabelAppearanceOptions)base.Options; } }
		public class WinSettingsViewLabelAppearanceOptions : DevExpress.XtraEditors.LabelControlAppearanceOptions {
			public override bool UseFont {
				get {
					return true;
				}
				set {
					base.UseFont = value;
				}
			}
			protected override void RaiseOnChanged(BaseOptionChangedEventArgs e) {
			}
			protected override void RaisePropertyChanged(string propertyName) {
			}
			protected override void AddChangedCoreHandler(BaseOptionChangedEventHandler handler) {
			}
			protected override void RemoveChangedCoreHandler(BaseOptionChangedEventHandler handler) {
			}
		}
		protected override Font CheckFont(Font font) {
			return font;
		}
		protected override void OnPaintChanged() {
		}
		protected override void OnChanged() {
		}
		protected override void OnSizeChanged() {
		}
	}
	class WinSettingsViewCaptionAppearanceObject : WinSettingsViewLabelAppearanceObject {
		protected override Font GetDefaultFont() {
			return WinSettingsDesignerViewStyle.FontBold;
		}
	}
	static class WinSettingsDesignerViewStyle {
		public static readonly Font DefaultFont;
		public static readonly Font FontBold;
		/// <summary>
		/// Built once per app domain; FontBold derives from DefaultFont, so both share its family
		/// and size.
		/// </summary>
		static WinSettingsDesignerViewStyle() {
			DefaultFont = CreateDefaultFont();
			FontBold = new Font(DefaultFont, FontStyle.Bold);
		}
		static Font CreateDefaultFont() {
			try {
				// If creating the Tahoma font throws, the system default font itself is used.
				return new Font(new FontFamily("Tahoma"), SystemFonts.DefaultFont.Size);
			}
			catch { }
			return SystemFonts.DefaultFont;
		}
	}
}
