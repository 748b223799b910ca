/*
 * Provides the pieces for hosting content in Visual Studio tool windows. These are a COM-visible
 * user control, an IVSToolWindow implementation whose operations have no effect, and an abstract
 * tool window that exposes the OLE command-target interface. VSToolWindow holds no state of its
 * own. It passes its constructor arguments to VSToolWindowBase and routes Exec and QueryStatus to
 * the inherited core methods.
 */
using System;
using System.ComponentModel;
using System.Drawing.Drawing2D;

using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using DevExpress.VisualStudioInterop.Base;
using Microsoft.Win32;
using System.ComponentModel.Design;
using DevExpress.Data.Utils;
using System.Runtime.InteropServices.ComTypes;
using System.Security;
using System.Security.Permissions;

namespace DevExpress.Design.VSIntegration
{
    /// <summary>
    /// The fixed Guid and ProgId give the control a stable COM identity, and AutoDispatch exposes
    /// it through late-bound dispatch. ToolboxItem(false) keeps it out of the designer toolbox.
    /// </summary>
    [Guid("60B917CC-D64B-48D8-AE2E-B334156F5060"), ProgId("DevExpress.Design.VSIntegration.VSHostControl")]
    [ClassInterface(ClassInterfaceType.AutoDispatch), ToolboxItem(false)]
    public class VSHostControl : UserControl
    {
        public VSHostControl() {
            this.Disposed += new EventHandler(VSHostControl_Disposed);
        }

        void VSHostControl_Disposed(object sender, EventArgs e) {

        }
    }



    public class VSDummyToolWindow : IVSToolWindow {
        #region IVSToolWindow Members

        public void Show(IServiceProvider provider) {
        }

        public void ShowNoActivate(IServiceProvider provider) {
        }
        public void Hide(IServiceProvider provider) {
        }

        public void CloseFrame(IServiceProvider provider) {
        }

        public void HostControl(Control control) {
        }

        /// <summary>
        /// Always false. Every method above returns without doing anything.
        /// </summary>
        public bool IsValid {
            get { return false; }
        }

        #endregion
    }

    public abstract class VSToolWindow : VSToolWindowBase, ICommandTargetOleInterop {
        protected VSToolWindow(IServiceProvider servProvider, String caption, Guid toolWindowGuid, String bitmapResourceName)
            : base(servProvider, caption, toolWindowGuid, bitmapResourceName) {
        }
        int ICommandTargetOleInterop.Exec(ref Guid pguidCmdGroup, int nCmdID, int nCmdexecopt, IntPtr pvaIn, IntPtr pvaOut) {
            // All arguments, including the ref command-group Guid, pass through unchanged, and the
            // int result is returned as is.
            return ExecCore(ref pguidCmdGroup, nCmdID, nCmdexecopt, pvaIn, pvaOut);
        }

        int ICommandTargetOleInterop.QueryStatus(ref Guid pguidCmdGroup, int cCmds, object prgCmds, IntPtr pCmdText) {
            return QueryStatusCore(ref pguidCmdGroup, cCmds, prgCmds, pCmdText);
        }


    }
}
