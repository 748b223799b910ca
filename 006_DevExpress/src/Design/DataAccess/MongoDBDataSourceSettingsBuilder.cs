/*
 * Chooses which settings steps a MongoDB data source goes through for the selected processing
 * mode. Supported modes build the query and the custom binding properties, then design settings
 * are built.
 */
using DevExpress.Design.Commands;
using DevExpress.Design.UI;
using DevExpress.Design.DataAccess.Services;
using System.ComponentModel.Design;
using DevExpress.Utils.Design;
namespace DevExpress.Design.DataAccess {
    class MongoDBDataSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            // Simple, direct and in-memory binding-source modes run the same
            // query-then-binding-properties chain. All other modes go to ThrowNotSupported.
            switch (context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.SimpleBinding:
                case DataProcessingModeCodeName.DirectBinding:
                    context.BuildQuery().BuildCustomBindingProperties();
                    break;
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context.BuildQuery().BuildCustomBindingProperties();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildDesignSettings();
        }
    }
}
