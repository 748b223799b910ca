/*
 * XAML variant of the XPO server mode settings model. It offers only XPServerCollectionSource,
 * which the base therefore preselects, and it uses the same key as the other XPO model,
 * IXPServerCollectionSourceSettingsModel.
 */
using System;
using System.Collections.Generic;
using DevExpress.Data.Xpo;
using DevExpress.Entity.Design.Metadata;
using core = DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    class XPOServerModeSettingsModelForXaml : XPServerModeSettingsBase, IXPServerCollectionSourceSettingsModel {
#pragma warning disable DF0031
        public XPOServerModeSettingsModelForXaml(core.IDataSourceInfo info)
            : base(info) {
        }
#pragma warning restore DF0031
        protected override sealed List<IXPCollectionSourceType> CreateTypes() {
            return new List<IXPCollectionSourceType> { new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPServerCollectionSource) };
        }
        protected override sealed Type GetKey() {
            return typeof(IXPServerCollectionSourceSettingsModel);
        }
    }
}
