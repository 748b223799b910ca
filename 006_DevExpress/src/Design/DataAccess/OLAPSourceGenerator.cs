/*
 * Generates an OLAP source without creating a data source item. CreateDataSourceItem returns null,
 * initialization does nothing, and SetDataSource clears both the data source and the data member.
 * The OLAP connection string and data provider are then written as custom binding properties.
 */
namespace DevExpress.Design.DataAccess {
    class OLAPSourceGenerator : DataSourceGeneratorBase {
        protected override IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
            return null;
        }

        protected override void InitializeDataSourceItem(IModelItem dataSourceItem, IDataSourceGeneratorContext context) { }

        protected override void SetDataSource(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            context.ClearDataSource();
            context.ClearDataMember();
        }

        protected override void SetCustomBindingProperties(IDataSourceGeneratorContext context) {
            base.SetCustomBindingProperties(context);
            // The settings model must implement IOLAPDataSourceSettingsModel; otherwise the cast
            // yields null and the next line throws NullReferenceException.
            IOLAPDataSourceSettingsModel settingsModel = context.SettingsModel as IOLAPDataSourceSettingsModel;
            context.SetCustomBindingProperty(context.OLAPConnectionStringProperty, settingsModel.ConnectionString);
            context.SetCustomBindingProperty(context.OLAPDataProviderProperty, settingsModel.DataProvider);
        }
    }
}
