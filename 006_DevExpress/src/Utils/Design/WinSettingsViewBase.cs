/*
 * Base user control for the settings views: when built with a service provider it resets touch
 * scaling, touch mode and font before applying design-time settings, and after load outside design
 * mode it calls the ScaleProperties hook.
 */
using System;
using System.Drawing;
using DevExpress.XtraEditors;
using DevExpress.LookAndFeel;
using DevExpress.Data;
using DevExpress.XtraEditors.Controls;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
	public class WinSettingsViewBase : XtraUserControl {
		private readonly IServiceProvider host;
		/// <summary>
		/// Leaves Host null and applies no design settings.
		/// </summary>
		public WinSettingsViewBase() {
		}
		public WinSettingsViewBase(IServiceProvider host) {
			this.host = host;
			ApplyDesignSettings(host);
		}
		void ApplyDesignSettings(IServiceProvider host) {
			LookAndFeel.TouchScaleFactor = 1.0f;
			LookAndFeel.TouchUIMode = DefaultBoolean.False;
			Appearance.Font = WinSettingsDesignerViewStyle.DefaultFont;
			WindowsFormsDesignTimeSettings.ApplyDesignSettings(this, host);
		}
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			if(!DesignMode)
				ScaleProperties();
		}
		protected virtual void ScaleProperties() {
		}
		protected IServiceProvider Host { get { return host; } }
	}
}
