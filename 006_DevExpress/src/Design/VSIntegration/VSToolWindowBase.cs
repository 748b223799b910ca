using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Design.VSIntegration {
	/// <summary>
	/// A tool window of the IDE. The stand-in IDE has no window frames, so the frame is a plain form hosting the
	/// window's control; while shown, the window is listed among the IDE's windows (its object is the hosted control).
	/// </summary>
	public abstract class VSToolWindowBase : IVSToolWindow {
		readonly IServiceProvider serviceProvider;
		readonly string caption;
		Form frame;
		Control hostedControl;
		IWindow ideWindow;
		bool closed;
		protected VSToolWindowBase(IServiceProvider servProvider, String caption, Guid toolWindowGuid, String bitmapResourceName) {
			this.serviceProvider = servProvider;
			this.caption = caption;
			BitmapResourceName = bitmapResourceName;
		}
		public string BitmapResourceName { get; private set; }
		/// <summary>
		/// Where the window keeps its settings (whether it was left open).
		/// </summary>
		protected abstract string RegistryKey { get; }
		protected virtual Type ResFinderType { get { return GetType(); } }
		protected virtual bool SupportsTabImage { get { return !string.IsNullOrEmpty(BitmapResourceName); } }
		protected virtual bool? IsFloating { get { return null; } }
		protected virtual bool? IsLinkable { get { return null; } }
		public bool IsValid { get { return !closed; } }
		Form EnsureFrame() {
			if(frame == null) {
				frame = new Form { Text = caption, ShowInTaskbar = false, FormBorderStyle = IsFloating == false ? FormBorderStyle.SizableToolWindow : FormBorderStyle.Sizable, Size = new Size(640, 480) };
				frame.FormClosed += (s, e) => OnFrameClosedCore();
			}
			return frame;
		}
		public void HostControl(Control control) {
			hostedControl = control;
			control.Dock = DockStyle.Fill;
			EnsureFrame().Controls.Add(control);
		}
		public void Show(IServiceProvider provider) {
			EnsureFrame().Show();
			if(ideWindow == null) {
				var dte = VisualStudioInterop.Base.VisualStudioInterop.CurrentDTE;
				ideWindow = dte.OpenToolWindow(caption, hostedControl, VisualStudioInterop.Base.VisualStudioInterop.GetService<IProject>(provider ?? serviceProvider));
			}
			else ideWindow.Activate();
		}
		public void ShowNoActivate(IServiceProvider provider) {
			Show(provider);
		}
		/// <summary>
		/// Shows the window; the stand-in IDE keeps no windows for its next start.
		/// </summary>
		public void ShowPersistently() {
			Show(serviceProvider);
		}
		public void Hide(IServiceProvider provider) {
			if(frame != null) frame.Hide();
		}
		public void CloseFrame(IServiceProvider provider) {
			CloseFrame();
		}
		public void CloseFrame() {
			Close();
		}
		protected virtual int Close() {
			if(frame != null && !frame.IsDisposed) frame.Close();
			else OnFrameClosedCore();
			return 0;
		}
		void OnFrameClosedCore() {
			if(closed) return;
			closed = true;
			if(ideWindow != null) ideWindow.Close(VsSaveChanges.vsSaveChangesNo);
			OnFrameClosed();
		}
		protected virtual void OnFrameClosed() { }
		protected virtual int ExecCore(ref Guid pguidCmdGroup, int nCmdID, int nCmdexecopt, IntPtr pvaIn, IntPtr pvaOut) {
			return OleCommandNotSupported;
		}
		protected virtual int QueryStatusCore(ref Guid pguidCmdGroup, int cCmds, object prgCmds, IntPtr pCmdText) {
			return OleCommandNotSupported;
		}
		protected const int OleCommandNotSupported = unchecked((int)0x80040100);
	}
}
