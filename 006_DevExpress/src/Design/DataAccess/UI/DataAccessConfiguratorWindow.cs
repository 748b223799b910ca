/*
 * Opens the modal data access configurator for a component at design time and, when the user
 * confirms, applies the chosen configuration through the registered
 * IDataAccessConfigurationService. Each public entry point builds a configurator context from
 * metadata loaded for a type and a metadata provider. It then hands that context to ShowCore,
 * which shows the window under themed resources and calls Configure only on a true result.
 * Synchronous overloads bracket the work with Platform.QueryDTEInfo and ReleaseDTEInfo, while
 * asynchronous ones pass the same work to Platform.ContinueWithDTEInfoAndRelease.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading.Tasks;
using DevExpress.Design.DataAccess.UI.WizardPages.Helpers;
using DevExpress.Design.Metadata;
using DevExpress.Design.UI;
using DevExpress.Utils.Design.DataAccess;
namespace DevExpress.Design.DataAccess.UI {
    [EditorBrowsable(EditorBrowsableState.Never)]
    public static class DataAccessConfiguratorWindow {
        static DataAccessConfiguratorWindow() {
            // Runs once before the first use of the class, so the Resolve call in ShowCore finds
            // an implementation.
            Platform.ServiceContainer.Register<IDataAccessConfigurationService, DataAccessConfigurationService>();
        }
        public static bool? Show(object modelItem, object modelItemCurrentValue, IServiceProvider serviceProvider, object metadataProvider = null) {
            Platform.QueryDTEInfo();
            // ReleaseDTEInfo sits in finally so that it still pairs with QueryDTEInfo when
            // building the context or showing the window throws.
            try {
                Type type = modelItemCurrentValue.GetType();
                // The type comes from the current value, and the metadata provider falls back to
                // that value when none is passed.
                IDataAccessConfiguratorContext configuratorContext = GetDataAccessContext(modelItem, type, metadataProvider ?? modelItemCurrentValue);
                return ShowCore(serviceProvider, modelItem, configuratorContext);
            } finally {
                Platform.ReleaseDTEInfo();
            }
        }
        /// <summary>
        /// getScope is passed through to ContinueWithDTEInfoAndRelease; the other asynchronous
        /// overloads pass null.
        /// </summary>
        public static Task<bool?> ShowAsync(object modelItem, object modelItemCurrentValue, IServiceProvider serviceProvider, object metadataProvider = null, Func<IDisposable> getScope = null) {
            return Platform.ContinueWithDTEInfoAndRelease(() => {
                Type type = modelItemCurrentValue.GetType();
                IDataAccessConfiguratorContext configuratorContext = GetDataAccessContext(modelItem, type, metadataProvider ?? modelItemCurrentValue);
                return ShowCore(serviceProvider, modelItem, configuratorContext);
            }, getScope);
        }
        public static bool? Show(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme = false) {
            // The component overloads clear AvailableTypes.assemblyCache before showing; the
            // modelItem overloads do not.
            AvailableTypes.assemblyCache = null;
            Platform.QueryDTEInfo();
            try {
                // This overload also consults the designer services before loading metadata, and
                // the component serves as model item, type source and metadata provider.
                IDataAccessConfiguratorContext configuratorContext = GetDataAccessContext(serviceProvider, component, component.GetType(), component);
                return ShowCore(serviceProvider, component, configuratorContext, forceVisualStudioTheme);
            } finally {
                Platform.ReleaseDTEInfo();
            }
        }
        public static Task<bool?> ShowAsync(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme = false) {
            // The cache is cleared on the calling thread before the work is handed to
            // ContinueWithDTEInfoAndRelease.
            AvailableTypes.assemblyCache = null;
            return Platform.ContinueWithDTEInfoAndRelease(() => {
                IDataAccessConfiguratorContext configuratorContext = GetDataAccessContext(serviceProvider, component, component.GetType(), component);
                return ShowCore(serviceProvider, component, configuratorContext, forceVisualStudioTheme);
            }, null);
        }
        public static Task<bool?> ShowAsync(IServiceProvider serviceProvider, object component, object metadataProvider, bool forceVisualStudioTheme = false) {
            AvailableTypes.assemblyCache = null;
            return Platform.ContinueWithDTEInfoAndRelease(() => {
                // Same as the overload above, except that a non-null metadataProvider replaces the
                // component as metadata source.
                IDataAccessConfiguratorContext configuratorContext = GetDataAccessContext(serviceProvider, component, component.GetType(), metadataProvider ?? component);
                return ShowCore(serviceProvider, component, configuratorContext, forceVisualStudioTheme);
            }, null);
        }
        static bool? ShowCore(IServiceProvider serviceProvider, object component, IDataAccessConfiguratorContext configuratorContext, bool forceVisualStudioTheme = false) {
            // The using block disposes ThemedResources once the modal window has closed, and also
            // when an exception is thrown.
            using (new ThemedResources(serviceProvider, forceVisualStudioTheme)) {
                DXDesignWindow window = new DXDesignWindow();
                DataAccessConfiguratorWindowViewModel vm = new DataAccessConfiguratorWindowViewModel(serviceProvider, window, configuratorContext);
                // The window binds to the whole view model, while the configurator content binds
                // only to its ContentViewModel.
                window.DataContext = vm;
                window.Content = new DataAccessConfigurator() { DataContext = vm.ContentViewModel };
                bool? res = DXDesignWindow.ShowModal(window, Platform.IsVS2013OrAbove);
                // A false or null result leaves the component unconfigured and is returned as it
                // is.
                if(res == true) {
                    IDataAccessConfigurationService service = Platform.ServiceContainer.Resolve<IDataAccessConfigurationService>();
                    service.Configure(serviceProvider, configuratorContext);
                }
                return res;
            }
        }
        static IDataAccessConfiguratorContext GetDataAccessContext(IServiceProvider serviceProvider, object component, Type type, object metadataProvider) {
            // The result of the type lookup is discarded. It is only made when both services are
            // available and the root class name is not empty, and throwOnError is false so a
            // missing type does not throw.
            ITypeResolutionService typeResolutionService = GetService<ITypeResolutionService>(serviceProvider);
            if(typeResolutionService != null) {
                IDesignerHost designerHost = GetService<IDesignerHost>(serviceProvider);
                if(designerHost != null && !String.IsNullOrEmpty(designerHost.RootComponentClassName))
                    typeResolutionService.GetType(designerHost.RootComponentClassName, false);
            }
            return GetDataAccessContext(component, type, metadataProvider);
        }
        static IDataAccessConfiguratorContext GetDataAccessContext(object component, Type type, object metadataProvider) {
            // The provider is cast to both binding provider interfaces; each cast yields null when
            // it does not implement that interface.
            IDataAccessMetadata metadata = DataAccessMetadataLoader.Load(type, metadataProvider as IBindingPropertiesProvider, metadataProvider as ICustomBindingPropertiesProvider);
            return new DataAccessConfiguratorContext(metadata) { Component = component };
        }
        static T GetService<T>(IServiceProvider serviceProvider) where T : class {
            // Returns null when the provider has no such service or returns an object that is not
            // a T.
            return serviceProvider.GetService(typeof(T)) as T;
        }
    }
}
