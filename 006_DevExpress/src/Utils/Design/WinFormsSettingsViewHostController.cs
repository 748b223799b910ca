/*
 * Chooses and switches the host's settings view: the detail view for projects that already use
 * DevExpress, the empty view otherwise.
 */
using System;

namespace DevExpress.Utils.Design {
	public class WinFormsSettingsViewHostController : IWinFormsSettingsViewHostService {
		readonly IWinFormsSettingsViewHost viewHost;
		/// <summary>
		/// Lazy, so the converter is resolved from the host's container on first use rather than in
		/// the constructor.
		/// </summary>
		readonly Lazy<IVsWinFormsProjectConverterService> projSvcLazy;

		public WinFormsSettingsViewHostController(IWinFormsSettingsViewHost viewHost) {
			this.viewHost = viewHost;
			this.projSvcLazy = new Lazy<IVsWinFormsProjectConverterService>(() => {
				return this.viewHost.ServiceContainer.Resolve<IVsWinFormsProjectConverterService>();
			});
		}

		public WinSettingsViewBase RequestDefaultView() {
			IVsWinFormsProjectConverterService projSvc = projSvcLazy.Value;
			if (projSvc.IsDevExpressProject())
				return CreateDetailView();
			return CreateEmptyView();
		}

		void IWinFormsSettingsViewHostService.RequestTransition(WinFormsSettingsViewKind viewKind) {
			if (viewKind == WinFormsSettingsViewKind.DetailView) {
				viewHost.View = CreateDetailView();
				return;
			}
			// Only DetailView is supported; any other kind throws InvalidOperationException.
			throw new System.InvalidOperationException();
		}

		WinSettingsViewBase CreateDetailView() {
			return new WinFormsSettingsView(viewHost.ServiceProvider);
		}
		WinSettingsViewBase CreateEmptyView() {
			// The empty view gets the host's container as its parent so it can reach services
			// registered there, including this controller.
			return new WinFormsSettingsEmptyView(viewHost.ServiceProvider, viewHost.ServiceContainer);
		}
	}
}
