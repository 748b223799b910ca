/*
 * Chooses which settings steps an Excel data source goes through for the selected processing mode.
 * Supported modes build the file path and the custom binding properties, and design settings
 * follow for every mode.
 */
using DevExpress.Design.Commands;
using DevExpress.Design.UI;
using DevExpress.Design.DataAccess.Services;
using System.ComponentModel.Design;
using DevExpress.Utils.Design;
namespace DevExpress.Design.DataAccess {
    class ExcelDataSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                // Simple, direct and in-memory binding-source modes all run the same two steps,
                // the Excel path first. Every other mode goes to ThrowNotSupported.
                case DataProcessingModeCodeName.SimpleBinding:
                case DataProcessingModeCodeName.DirectBinding:
                    context.BuildExcelPath().BuildCustomBindingProperties();
                    break;
                case DataProcessingModeCodeName.InMemoryBindingSource:
                    context.BuildExcelPath().BuildCustomBindingProperties();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildDesignSettings();
        }
    }
}
