/*
 * Creates a ControlRowSource data source at design time, fills its ControlRows from the settings
 * model and its Control with the target component, then binds it as the data source.
 */
using DevExpress.Data.Controls;
namespace DevExpress.Design.DataAccess {
    class ControlRowSourceBindingGenerator : DataSourceGeneratorBase {
        protected override IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
            return context.CreateDataSource(typeof(ControlRowSource));
        }
        protected override void InitializeDataSourceItem(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            IControlRowSourceSettingsModel model = context.SettingsModel as IControlRowSourceSettingsModel;
            SetProperty(dataSourceItem, "ControlRows", model.ControlRows);
            SetProperty(dataSourceItem, "Control", GetComponent(context));
        }
        protected override void SetDataSource(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            // The data member is cleared first, so the binding targets the ControlRowSource as a
            // whole rather than a member left from an earlier binding.
            context.ClearDataMember();
            context.SetDataSource(dataSourceItem);
        }
    }
}
