/*
 * Opens the filtering-model configurator for a component. The static constructor registers the
 * configuration service before any Show call. CreateContext fills a Windows Forms context with the
 * model type and a fixed list of custom metric attributes, using the services resolved for that
 * platform. When a service is missing, ModelType stays null and CustomAttributes stays empty.
 * ShowCore shows the page in a modal window and passes the context to the configuration service
 * only when the result is OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using DevExpress.Design.DataAccess.UI.WizardPages.Helpers;
using DevExpress.Design.DataAccess.Win;
using DevExpress.Design.Filtering.UI;
using DevExpress.Design.UI;
using DevExpress.Utils.Filtering;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering.Services.Win {
	/// <summary>
	/// The filtering-model configurator's window: the component's model type and custom metric attributes are read
	/// through the services registered for the Windows Forms platform, edited in the FilteringModelConfigurator page,
	/// and saved through IFilteringModelConfigurationService when the window closes with OK.
	/// </summary>
	public static class FilteringModelConfiguratorWindow {
		static FilteringModelConfiguratorWindow() {
			Platform.ServiceContainer.Register<IFilteringModelConfigurationService, FilteringModelConfigurationService>();
		}
		public static bool? Show(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme) {
			// Paired with ReleaseDTEInfo in the finally block, so the release also happens when
			// building the context or showing the window throws.
			Platform.QueryDTEInfo();
			try {
				return ShowCore(serviceProvider, CreateContext(component), forceVisualStudioTheme);
			}
			finally {
				Platform.ReleaseDTEInfo();
			}
		}
		public static Task<bool?> ShowAsync(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme) {
			// The context is built inside the delegate, so it is created only when that delegate
			// is invoked.
			return Platform.ContinueWithDTEInfoAndRelease(() => ShowCore(serviceProvider, CreateContext(component), forceVisualStudioTheme), null);
		}
		public static IFilteringModelConfiguratorContext CreateContext(object component) {
			var context = new FilteringModelConfiguratorContext(component);
			var typeService = Platform.ServiceContainer.Resolve<IFilteringModelTypeConfigurationService>(context.Metadata.Platform);
			if(typeService != null) context.ModelType = typeService.GetModelTypeInfo(component);
			var attributesFactory = Platform.ServiceContainer.Resolve<IFilteringModelMetricAttributesCollectionFactory>(context.Metadata.Platform);
			// ToList makes the factory's sequence a fixed list, so the page edits the same
			// attribute objects that are later saved.
			if(attributesFactory != null) context.CustomAttributes = attributesFactory.Create(context).ToList();
			return context;
		}
		static bool? ShowCore(IServiceProvider serviceProvider, IFilteringModelConfiguratorContext context, bool forceVisualStudioTheme) {
			using(new ThemedResources(serviceProvider, forceVisualStudioTheme)) {
				var window = new DXDesignWindow { Title = "Filtering Model Configurator" };
				window.Content = new FilteringModelConfigurator { DataContext = context };
				bool? result = DXDesignWindow.ShowModal(window, Platform.IsVS2013OrAbove);
				// A null or false result skips saving; the service is resolved without naming a
				// platform.
				if(result == true)
					Platform.ServiceContainer.Resolve<IFilteringModelConfigurationService>().Configure(serviceProvider, context);
				return result;
			}
		}
		/// <summary>
		/// Serves as both the context and its metadata: Metadata returns this instance.
		/// </summary>
		sealed class FilteringModelConfiguratorContext : IFilteringModelConfiguratorContext, IFilteringModelMetadata {
			public FilteringModelConfiguratorContext(object component) {
				Component = component;
				// Starts with no attributes, so a missing factory leaves an empty collection
				// instead of null.
				CustomAttributes = new IEndUserFilteringMetricAttributes[0];
				MetricAttributesFactory = new EndUserFilteringMetricAttributesFactory();
			}
			public object Component { get; private set; }
			public IFilteringModelMetadata Metadata { get { return this; } }
			public ITypeInfo ModelType { get; set; }
			public IEnumerable<IEndUserFilteringMetricAttributes> CustomAttributes { get; set; }
			public IEndUserFilteringMetricAttributesFactory MetricAttributesFactory { get; private set; }
			PlatformCodeName IFilteringModelMetadata.Platform { get { return PlatformCodeName.Win; } }
			string IFilteringModelMetadata.CustomAttributesProperty { get { return "CustomMetricAttributes"; } }
		}
	}
}
