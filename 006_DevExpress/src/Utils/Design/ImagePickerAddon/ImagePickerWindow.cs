/*
 * Wraps the image picker view in a Visual Studio tool window and keeps one shared instance.
 * DevExpressImagePicker.Show reuses the stored window unless it is missing, invalid or closed, in
 * which case it builds a new window with a new view. Close detaches and disposes the view and
 * marks the window closed, so the next Show starts fresh.
 */
using System;
using System.ComponentModel.Design;
using DevExpress.Design.VSIntegration;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design.ImagePickerAddon{
	public class ImagePickerWindow : VSToolWindow {
		internal const string StoreKey = @"Software\Developer Express\Designer\ImagePickerAddon";
		const string Caption = "DevExpress Image Picker";
		Control fView;
		public ImagePickerWindow(IServiceProvider servProvider) :
			base(servProvider, Caption, new Guid("{CAE1A3F2-7F30-4003-ABE1-63E5CE703861}"), string.Empty) {
		}
		protected override string RegistryKey { get { return StoreKey; } }
		protected override Type ResFinderType { get { return null; } }
		protected override bool SupportsTabImage { get { return false; } }
		public void SetView(ImagePickerView view) {
			this.fView = view;
			this.HostControl(this.fView);
		}
		protected override int Close() {
			int res = base.Close();
			// The view is removed from its parent before disposal, and fView is cleared so a
			// repeated Close does not touch it.
			if(fView != null && !fView.IsDisposed) {
				fView.Parent = null;
				fView.Dispose();
			}
			fView = null;
			Closed = true;
			return res;
		}
		public bool Closed { get; private set; }
	}
	public static class DevExpressImagePicker {
		static ImagePickerWindow instance;
		public static void Show(IServiceProvider serviceProvider) {
			if(instance == null || !instance.IsValid || instance.Closed) {
				instance = new ImagePickerWindow(serviceProvider);
				instance.SetView(new ImagePickerView(serviceProvider));
			}
			instance.ShowPersistently();
			About.UAlgo.Default.DoEvent(10, 1, "ImagePickerAddon:Start");
		}
	}
}
