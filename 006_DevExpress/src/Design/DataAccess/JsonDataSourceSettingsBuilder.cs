/*
 * Chooses which settings steps a JSON data source goes through for the selected processing mode.
 * Supported modes pick the JSON root and the custom binding properties, then design settings are
 * built.
 */
using System.ComponentModel.Design;
using DevExpress.Design.Commands;
using DevExpress.Design.UI;
using DevExpress.Utils.Design;
namespace DevExpress.Design.DataAccess {
    class JsonDataSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            // Simple, direct and in-memory binding-source modes share one path that selects the
            // root before the binding properties. Any other mode goes to ThrowNotSupported.
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.SimpleBinding:
                case DataProcessingModeCodeName.DirectBinding:
                    context.BuildJsonRoot().BuildCustomBindingProperties();
                    break;
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context.BuildJsonRoot().BuildCustomBindingProperties();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildDesignSettings();
        }
    }
}
