/*
 * Chooses which designer settings to build for an OData V4 source from the selected processing
 * mode. Each supported mode first builds the service root, the tables and the custom binding
 * properties, in that order, through the fluent context. The collection view, server mode and
 * instant feedback modes then add their own settings step. Other modes call ThrowNotSupported, and
 * BuildDesignSettings runs after the switch.
 */
namespace DevExpress.Design.DataAccess {
    class ODataV4SettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.DirectBinding:
                case DataProcessingModeCodeName.SimpleBinding:
                case DataProcessingModeCodeName.BindingToObjectDataSource:
                    context
                        .BuildServiceRoot()
                        .BuildTables()
                        .BuildCustomBindingProperties();
                    break;
                // Same chain as the binding modes plus collection view settings.
                case DataProcessingModeCodeName.InMemoryCollectionView:
                    context
                        .BuildServiceRoot()
                        .BuildTables()
                        .BuildCustomBindingProperties()
                        .BuildCollectionViewSettings();
                    break;
                // Builds exactly the steps of the first group, listed as a separate case.
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context
                        .BuildServiceRoot()
                        .BuildTables()
                        .BuildCustomBindingProperties();
                    break;
                // Server mode adds its settings after the common chain.
                case DataProcessingModeCodeName.ServerMode:
                    context
                        .BuildServiceRoot()
                        .BuildTables()
                        .BuildCustomBindingProperties()
                        .BuildServerModeSettings();
                    break;
                case DataProcessingModeCodeName.InstantFeedback:
                    context
                        .BuildServiceRoot()
                        .BuildTables()
                        .BuildCustomBindingProperties()
                        .BuildInstantFeedbackSettings();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            // Reached for an unsupported mode only if ThrowNotSupported returns.
            context.BuildDesignSettings();
        }
    }
}
