/*
 * Entry point for the Windows Forms data source wizard. The static constructor registers the Win
 * implementations of the technology types, components, model generation, settings builder and
 * generator factories. Run and RunAsync then delegate to the data access configurator window.
 */
using System;
using System.Threading.Tasks;
using DevExpress.Design.DataAccess.Win;
using DevExpress.Design.UI;
using DevExpress.Design.Win.ModelGeneration;
namespace DevExpress.Design.DataAccess.UI {
    public static class DataSourceWizard {
        static DataSourceWizard() {
            // Each registration is keyed to PlatformCodeName.Win and runs once, before Run or
            // RunAsync first executes.
            Platform.ServiceContainer.Register<IDataAccessTechnologyTypesProviderFactory, DataAccessTechnologyTypesProviderFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IDataAccessTechnologyComponentsProviderFactory, DataAccessTechnologyComponentsProviderFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IModelGenerationServiceContainer, ModelGenerationServiceContainer>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IDataSourceSettingsBuilderContextFactory, DataSourceSettingsBuilderContextFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IDataSourceGeneratorContextFactory, DataSourceGeneratorContextFactory>(PlatformCodeName.Win);
            Platform.ServiceContainer.Register<IDataSourceGeneratorFactory, DataSourceGeneratorFactory>(PlatformCodeName.Win);
        }
        public static bool? Run(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme = false) {
            // Uses the configurator overload that clears the assembly cache and treats the
            // component as its own metadata provider.
            return DataAccessConfiguratorWindow.Show(serviceProvider, component, forceVisualStudioTheme);
        }
        public static Task<bool?> RunAsync(IServiceProvider serviceProvider, object component, bool forceVisualStudioTheme = false) {
            // Takes the same path as Run, but runs through ContinueWithDTEInfoAndRelease with no
            // scope factory and returns a task of the dialog result.
            return DataAccessConfiguratorWindow.ShowAsync(serviceProvider, component, forceVisualStudioTheme);
        }
    }
}
