/*
 * Accepts only direct and simple binding for an unbound source, building custom binding properties
 * before the row count. Other modes go to ThrowNotSupported, and design settings are built after
 * the switch.
 */
namespace DevExpress.Design.DataAccess {
    class UnboundSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.DirectBinding:
                case DataProcessingModeCodeName.SimpleBinding:
                    context.BuildCustomBindingProperties()
                        .BuildRowCount();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildDesignSettings();
        }
    }
}
