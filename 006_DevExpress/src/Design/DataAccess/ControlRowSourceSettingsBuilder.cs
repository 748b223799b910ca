/*
 * Picks which settings a ControlRowSource binding exposes for the chosen data processing mode.
 * Only the two in-memory modes are accepted, and both get the custom binding properties.
 */
using DevExpress.Design.Commands;
using DevExpress.Design.UI;
using DevExpress.Design.DataAccess.Services;
using System.ComponentModel.Design;
using DevExpress.Utils.Design;
namespace DevExpress.Design.DataAccess {
    class ControlRowSourceSettingsBuilder : IDataSourceSettingsBuilder {
        void IDataSourceSettingsBuilder.Build(IDataSourceSettingsBuilderContext context) {
            // Any mode other than the two in-memory ones is passed to ThrowNotSupported.
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.InMemoryBindingSource:
                case DataProcessingModeCodeName.InMemoryCollectionView:
                    context.BuildCustomBindingProperties();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
        }
    }
}
