/*
 * Builds designer settings for an XPO items source. The XP server mode, XP instant feedback and
 * XPCollection modes build the object type, custom binding properties, default sorting and binding
 * type, in that order. Other modes go to ThrowNotSupported, and the connection note and design
 * settings follow the switch.
 */
namespace DevExpress.Design.DataAccess {
    class XPOItemsSourceSettingsBuilder : IDataSourceSettingsBuilder {
        public void Build(IDataSourceSettingsBuilderContext context) {
            switch(context.ProcessingMode.GetCodeName()) {
                case DataProcessingModeCodeName.XPServerMode:
                case DataProcessingModeCodeName.XPInstantFeedback:
                case DataProcessingModeCodeName.XPCollection:
                    context
                        .BuildObjectType()
                        .BuildCustomBindingProperties()
                        .BuildDefaultSorting()
                        .BuildXPOBindingType();
                    break;
                default:
                    context.ThrowNotSupported();
                    break;
            }
            context.BuildXPOConnectionNote().BuildDesignSettings();
        }
    }
}
