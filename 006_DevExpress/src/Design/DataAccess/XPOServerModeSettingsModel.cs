/*
 * XPO server mode settings model that offers two collection source types, XPServerCollectionSource
 * and XPServerModeView, and uses IXPServerCollectionSourceSettingsModel as its key. The shared
 * base builds this list once in its constructor and preselects the first entry.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using DevExpress.CodeParser;
using DevExpress.Data.Xpo;
using DevExpress.Design.DataAccess.Xpo;
using DevExpress.Design.Metadata;
using DevExpress.Developer.Components.Utils;
using DevExpress.Entity.Design.Metadata;
using core = DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    class XPOServerModeSettingsModel : XPServerModeSettingsBase, IXPServerCollectionSourceSettingsModel {
#pragma warning disable DF0031
        public XPOServerModeSettingsModel(core.IDataSourceInfo info)
            : base(info) {
        }
#pragma warning restore DF0031
        protected override sealed List<IXPCollectionSourceType> CreateTypes() {
            // List order matters: the base constructor selects the first item, so
            // XPServerCollectionSource is the default choice.
            return new List<IXPCollectionSourceType> {
                new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPServerCollectionSource),
                new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPServerModeView),
            };
        }
        protected override sealed Type GetKey() {
            return typeof(IXPServerCollectionSourceSettingsModel);
        }
    }
}
