/*
 * Converts the current project to use DevExpress libraries, then asks the view host to switch to
 * the detail view.
 */
using System;
using DevExpress.Design.UI;
using DevExpress.Design.Properties;

namespace DevExpress.Utils.Design {
	public class WinFormsSettingsEmptyViewController : BindableObject {
		readonly IServiceContainer serviceContainer;

		public WinFormsSettingsEmptyViewController(IServiceContainer serviceContainer) {
			this.serviceContainer = serviceContainer;
		}
		public void ConvertToDevExpressProject(Boolean showExceptionMessageBox) {
			try {
				ResolveService<IVsWinFormsProjectConverterService>()
					.ToDevExpressProject();
				ResolveService<IWinFormsSettingsViewHostService>()
					.RequestTransition(WinFormsSettingsViewKind.DetailView);
			} catch {
				// A failure in either the conversion or the transition lands here. The error
				// message is shown only when showExceptionMessageBox is true; otherwise the
				// failure is swallowed.
				if (!showExceptionMessageBox)
					return;
				ResolveService<IVsWinFormsProjectMessageService>()
					.ShowMessage(Resources.CannotAddLibrariesToProject, null);
			}
		}

		internal TService ResolveService<TService>() {
			return serviceContainer.Resolve<TService>();
		}
	}
}
