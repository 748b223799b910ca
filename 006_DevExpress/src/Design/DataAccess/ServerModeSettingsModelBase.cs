/*
 * Common base for server mode settings models, built on the default sorting settings model. Its
 * override registers the element type validation rule and no other rule.
 */
using DevExpress.Developer.Components.Utils;

namespace DevExpress.Design.DataAccess {
    using ElementInfo = Metadata.IDataSourceElementInfo;
    using ElementSource = Metadata.IDataSourceInfo;

    abstract class ServerModeSettingsModelBase : DefaultSortingSettingsModel, IServerModeSettingsModelBase {
#pragma warning disable DF0031
        public ServerModeSettingsModelBase(ElementSource info) : base(info) { }
#pragma warning restore DF0031
        protected override void RegisterValidationRules() {
            RegisterElementTypeValidationRule();
        }
    }
}
