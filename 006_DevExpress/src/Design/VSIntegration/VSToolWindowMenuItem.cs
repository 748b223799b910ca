/*
 * Supplies a menu item that shows the tool window passed to its constructor each time the item is
 * clicked.
 */
using System;
using System.Drawing.Drawing2D;

using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using DevExpress.VisualStudioInterop.Base;
using Microsoft.Win32;
using System.ComponentModel.Design;
using DevExpress.Data.Utils;
using System.Runtime.InteropServices.ComTypes;
using System.Security;
using System.Security.Permissions;
using System.Windows;

namespace DevExpress.Design.VSIntegration {
    public abstract class VSToolWindowMenuItem : VSMenuItem {
        private VSToolWindowBase toolWindow;
        public VSToolWindowMenuItem(String caption, String bitmapResourceName, VSToolWindowBase toolWindow)
            : base(caption, bitmapResourceName) {
            this.toolWindow = toolWindow;
        }
        protected override void OnButtonClick() {
			// Every click calls ShowPersistently on the same stored instance. No new window is
			// created per click.
			toolWindow.ShowPersistently();
        }
    }
}
