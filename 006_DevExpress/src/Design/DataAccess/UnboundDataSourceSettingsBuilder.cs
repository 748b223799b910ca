/*
 * Builds designer settings for an unbound data source. The direct, simple and in-memory binding
 * source modes build only the row count, other modes go to ThrowNotSupported, and design settings
 * follow the switch.
 */
namespace DevExpress.Design.DataAccess {
    class UnboundDataSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.DirectBinding:
                case DataProcessingModeCodeName.SimpleBinding:
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context.BuildRowCount();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildDesignSettings();
        }
    }
}
