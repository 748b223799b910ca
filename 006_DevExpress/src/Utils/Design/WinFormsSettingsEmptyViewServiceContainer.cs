/*
 * Service container for the empty view that adds a project converter and a message service on top
 * of the parent container.
 */
using System;
using DevExpress.Design.UI;
using DevExpress.LookAndFeel;

namespace DevExpress.Utils.Design {
	internal sealed class WinFormsSettingsEmptyViewServiceContainer : ServiceContainer {
		public WinFormsSettingsEmptyViewServiceContainer(IServiceProvider host,
														 UserLookAndFeel lookAndFeel,
														 IServiceContainer parentServiceContainer)
			: base(parentServiceContainer) {
			// The factory picks the .NET Core converter or the default one from the active
			// project's target framework at the time it runs.
			Register<IVsWinFormsProjectConverterService>(() => {
				if (NETCoreUtils.IsNETCore()) return new NETCoreVsWinFormsProjectConverterService();
				return new DefaultVsWinFormsProjectConverterService(host);
			});
			Register<IVsWinFormsProjectMessageService>(() => {
				return new DefaultWinFormsProjectMessageService(lookAndFeel);
			});
		}
	}
}
