/*
 * Hosts one settings view at a time and fills itself with it. It builds its service container and
 * controller, lets the controller choose the starting view, then registers that controller as the
 * service views use to request a switch.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	[ToolboxItem(false)]
	public class WinFormsSettingsViewHost : WinSettingsViewBase, IWinFormsSettingsViewHost {
		WinFormsSettingsViewHostController viewController;
		WinFormsSettingsViewHostServiceContainer serviceContainer;
		WinSettingsViewBase view;

		public WinFormsSettingsViewHost(IServiceProvider host)
			: base(host) {
			// Order matters: the controller's default-view choice resolves the converter from this
			// container, so the container must exist first.
			serviceContainer = CreateServiceContainer();
			viewController = CreateViewController();
			InitializeView();
		}

		WinFormsSettingsViewHostController CreateViewController() {
			return new WinFormsSettingsViewHostController(this);
		}
		WinFormsSettingsViewHostServiceContainer CreateServiceContainer() {
			return new WinFormsSettingsViewHostServiceContainer(Host);
		}
		void InitializeView() {
			View = viewController.RequestDefaultView();
			// Registered after the default view is set; the empty view resolves it only when Add
			// Libraries is clicked.
			serviceContainer.Register<IWinFormsSettingsViewHostService>(() => viewController);
		}

		public WinSettingsViewBase View {
			get { return view; }
			set {
				Guard.ArgumentNotNull(value, "value");
				// Skipping the same instance keeps it from being disposed by OnViewChanging and
				// then added again.
				if (View == value)
					return;
				OnViewChanging();
				view = value;
				OnViewChanged();
			}
		}

		void OnViewChanging() {
			XtraUserControl oldView = View;
			// The old view is removed and disposed before the new one is stored and added.
			Controls.Clear();
			if (oldView != null)
				oldView.Dispose();
		}
		void OnViewChanged() {
			View.Dock = DockStyle.Fill;
			Controls.Add(View);
		}

		IServiceProvider IWinFormsSettingsViewHost.ServiceProvider { get { return Host; } }
		DevExpress.Design.UI.IServiceContainer IWinFormsSettingsViewHost.ServiceContainer { get { return serviceContainer; } }
	}
}
