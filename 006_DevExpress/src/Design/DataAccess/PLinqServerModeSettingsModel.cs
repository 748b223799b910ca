/*
 * Server mode settings model for PLINQ sources. It adds nothing to its base except its key, the
 * IPLinqServerModeSettingsModel interface type, returned from a sealed GetKey.
 */
using System;
using DevExpress.Design.Metadata;
using DevExpress.Developer.Components.Utils;
using core = DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    class PLinqServerModeSettingsModel : ServerModeSettingsModelBase, IPLinqServerModeSettingsModel {
#pragma warning disable DF0031
        public PLinqServerModeSettingsModel(core.IDataSourceInfo info)
            : base(info) {
        }
#pragma warning restore DF0031
        protected override sealed Type GetKey() {
            return typeof(IPLinqServerModeSettingsModel);
        }
    }
}
