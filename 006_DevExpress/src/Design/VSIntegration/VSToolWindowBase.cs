using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Design.VSIntegration {
	/// <summary>
	/// A tool window of the IDE. The stand-in IDE has no window frames, so the frame is a plain form hosting the
	/// window's control; while shown, the window is listed among the IDE's windows (its object is the hosted control).
	/// </summary>
	public abstract class VSToolWindowBase : IVSToolWindow, IDisposable {
		readonly IServiceProvider serviceProvider;
		readonly string caption;
		Form frame;
		Control hostedControl;
		IWindow ideWindow;
		bool closed;
		protected VSToolWindowBase(IServiceProvider servProvider, String caption, Guid toolWindowGuid, String bitmapResourceName) {
			this.serviceProvider = servProvider;
			this.caption = caption;
			ToolWindowGuid = toolWindowGuid;
			BitmapResourceName = bitmapResourceName;
		}
		public Guid ToolWindowGuid { get; private set; }
		public string BitmapResourceName { get; private set; }
		public string Caption { get { return caption; } }
		protected IServiceProvider ServiceProvider { get { return serviceProvider; } }
		/// <summary>
		/// Where the window keeps its settings (whether it was left open).
		/// </summary>
		protected abstract string RegistryKey { get; }
		protected virtual Type ResFinderType { get { return GetType(); } }
		protected virtual bool SupportsTabImage { get { return !string.IsNullOrEmpty(BitmapResourceName); } }
		protected virtual bool? IsFloating { get { return null; } }
		protected virtual bool? IsLinkable { get { return null; } }
		public Form Frame { get { return frame; } }
		public bool IsValid { get { return !closed; } }
		public bool IsPersistent { get; private set; }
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
		/// Shows the window and marks it to be shown again the next time the IDE starts.
		/// </summary>
		public void ShowPersistently() {
			IsPersistent = true;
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
		public void Dispose() {
			Close();
			if(frame != null) frame.Dispose();
		}
	}
}
