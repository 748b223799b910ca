/*
 * Variant that offers only XPCollection and XPView, without XPBindingSource. XPCollection stays
 * first and is therefore preselected.
 */
using System.Collections.Generic;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    class XPCollectionSourceSettingsModelForXaml : XPCollectionSourceSettingsModel {
        public XPCollectionSourceSettingsModelForXaml(IDataSourceInfo info)
            :base(info){
        }
        protected override List<IXPCollectionSourceType> CreateTypes() {
            return new List<IXPCollectionSourceType>() { new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPCollection),new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPView) };
        }
    }
}
