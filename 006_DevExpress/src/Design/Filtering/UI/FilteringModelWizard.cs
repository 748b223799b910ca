/*
 * Opens the filtering model configurator window for a component, synchronously or asynchronously.
 * The static constructor first registers the Windows Forms implementations of the data access type
 * provider, metric attribute, properties serializer and type configuration services. C# runs a
 * static constructor once, before the first Run or RunAsync call in a domain, so the window always
 * finds these services registered.
 */
using DevExpress.Data.Filtering.Exceptions;
using DevExpress.Design.Commands;
using DevExpress.Design.DataAccess;
using DevExpress.Design.DataAccess.Services;
using DevExpress.Design.DataAccess.Win;
using DevExpress.Design.Filtering.Services;
using DevExpress.Design.Filtering.Services.Win;
using DevExpress.Design.ManagerDataServices;
using DevExpress.Design.UI;
using DevExpress.Utils;
using DevExpress.Xml.Internal;
using System;
using System.ComponentModel.Design;
using System.Threading.Tasks;
namespace DevExpress.Design.Filtering.UI {
    public static class FilteringModelWizard {
        static FilteringModelWizard() {
            // Each registration is keyed to PlatformCodeName.Win, so it applies to that platform's
            // service lookups.
            Platform.ServiceContainer.Register<IDataAccessTechnologyTypesProviderFactory, DataAccessTechnologyTypesProviderFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IFilteringModelMetricAttributesCollectionFactory, FilteringModelMetricAttributesCollectionFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IFilteringModelPropertiesSerializer, FilteringModelPropertiesSerializer>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IFilteringModelTypeConfigurationService, FilteringModelTypeConfigurationService>(PlatformCodeName.Win);
        }
        public static bool? Run(IServiceProvider serviceProvider, object component) {
            // Returns the window's nullable result unchanged.
            return FilteringModelConfiguratorWindow.Show(serviceProvider, component, false);
        }
        public static Task<bool?> RunAsync(IServiceProvider serviceProvider, object component) {
            // The task completes with the same nullable result that Run returns.
            return FilteringModelConfiguratorWindow.ShowAsync(serviceProvider, component, false);
       }
    }
}
