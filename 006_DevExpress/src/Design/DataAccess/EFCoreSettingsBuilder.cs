/*
 * Chooses which settings steps an Entity Framework Core data source goes through for the selected
 * data processing mode. Each step returns the context, so the steps chain, and the design settings
 * are built after the switch.
 */
using System.ComponentModel.Design;
using DevExpress.Design.Commands;
using DevExpress.Design.UI;
using DevExpress.Utils.Design;
namespace DevExpress.Design.DataAccess {
    class EFCoreSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.DirectBinding:
                case DataProcessingModeCodeName.SimpleBinding:
                    // The direct and simple binding modes need only the table choice and the
                    // custom binding properties.
                    context.BuildTables().BuildCustomBindingProperties();
                    break;
                case DataProcessingModeCodeName.InMemoryCollectionView:
                    // Only the collection-view mode adds collection view settings on top of the
                    // tables and binding properties.
                    context.BuildTables().BuildCustomBindingProperties().BuildCollectionViewSettings();
                    break;
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context.BuildTables().BuildCustomBindingProperties();
                    break;
                case DataProcessingModeCodeName.PLinqServerMode:
                case DataProcessingModeCodeName.PLinqInstantFeedback:
                    // The two PLINQ modes add a default sorting step after the table and binding
                    // property steps.
                    context.BuildTables().BuildCustomBindingProperties().BuildDefaultSorting();
                    break;
                case DataProcessingModeCodeName.InstantFeedback:
                case DataProcessingModeCodeName.ServerMode:
                    // Instant feedback and server mode are rejected the same way as unknown modes.
                    context.ThrowNotSupported();
                    break;
                case DataProcessingModeCodeName.BindingToObjectDataSource:
                    context.BuildTables().BuildCustomBindingProperties();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            // Runs after every case of the switch, including the ThrowNotSupported branches if
            // that call returns.
            context.BuildDesignSettings();
        }
    }
}
