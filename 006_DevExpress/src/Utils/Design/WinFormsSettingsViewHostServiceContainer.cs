/*
 * Root service container for the view host, with no parent. It registers a project converter
 * chosen per call from whether the active project targets .NET Core.
 */
using System;
using DevExpress.Design.UI;

namespace DevExpress.Utils.Design {
	public sealed class WinFormsSettingsViewHostServiceContainer : ServiceContainer {
		public WinFormsSettingsViewHostServiceContainer(IServiceProvider host)
			: base(null) {
			Register<IVsWinFormsProjectConverterService>(() => {
				if (NETCoreUtils.IsNETCore()) return new NETCoreVsWinFormsProjectConverterService();
				return new DefaultVsWinFormsProjectConverterService(host);
			});
		}
	}
}
