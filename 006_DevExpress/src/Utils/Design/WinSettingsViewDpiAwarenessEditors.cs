/*
 * Check-edit options for picking a DPI awareness mode; each subclass passes one DpiAwarenessMode
 * to the base, which keeps it in Tag.
 */
using System.ComponentModel;
using DevExpress.XtraEditors;
using DevExpress.Utils.DPI;

namespace DevExpress.Utils.Design {
    class WinSettingsViewDpiAwarenessEditBase : WinSettingsViewGroupCheckEdit {
        public WinSettingsViewDpiAwarenessEditBase(DpiAwarenessMode awareness) {
            Tag = awareness;
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(false)]
        public new object Tag {
            get { return base.Tag; }
            set { base.Tag = value; }
        }
    }
    class WinSettingsViewDefaultDpiAwarenessEdit : WinSettingsViewDpiAwarenessEditBase {
        /// <summary>
        /// Takes the mode from DefaultWinFormsProjectSettings when the editor is constructed.
        /// </summary>
        public WinSettingsViewDefaultDpiAwarenessEdit() : base(DefaultWinFormsProjectSettings.DpiAwarenessMode) { }
    }
    class WinSettingsViewSystemDpiAwarenessEdit : WinSettingsViewDpiAwarenessEditBase {
        public WinSettingsViewSystemDpiAwarenessEdit() : base(new DpiAwarenessMode(DpiAwarenessKind.SystemAware)) { }
    }
    class WinSettingsViewPerMonitorDpiAwarenessEdit : WinSettingsViewDpiAwarenessEditBase {
        public WinSettingsViewPerMonitorDpiAwarenessEdit() : base(new DpiAwarenessMode(DpiAwarenessKind.PerMonitorAware)) { }
    }
}
