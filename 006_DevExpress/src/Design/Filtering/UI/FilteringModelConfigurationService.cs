/*
 * Routes a configuration request to the platform's serializer. The first overload resolves a
 * configuration service and a service provider from the container, then calls the second overload
 * on that service. The second overload picks the IFilteringModelPropertiesSerializer registered
 * for the platform named in the metadata.
 */
using System;
using DevExpress.Design.Filtering.Services;
using DevExpress.Design.UI;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering.UI {
    class FilteringModelConfigurationService : IFilteringModelConfigurationService {
        #region IFilteringModelConfigurationService members
        void IFilteringModelConfigurationService.Configure(object dataSourceComponent, IServiceContainer serviceContainer, IFilteringModelConfiguratorContext configuratorContext) {
            if (dataSourceComponent == null || configuratorContext == null)
                return;
            var modelConfigurationService = serviceContainer.Resolve<IFilteringModelConfigurationService>();
            var serviceProvider = serviceContainer.Resolve<IServiceProvider>();
            // Without a resolved service provider nothing is configured.
            if(serviceProvider != null)
                modelConfigurationService.Configure(serviceProvider, configuratorContext);
        }
        void IFilteringModelConfigurationService.Configure(IServiceProvider serviceProvider, IFilteringModelConfiguratorContext configuratorContext) {
            var platform = configuratorContext.Metadata.Platform;
            var serializer = Platform.ServiceContainer.Resolve<Services.IFilteringModelPropertiesSerializer>(platform);
            // A platform with no serializer registered leaves the component unchanged.
            if(serializer != null)
                serializer.Serialize(serviceProvider, configuratorContext);
        }
        #endregion
    }
}
