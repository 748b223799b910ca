/*
 * A designer action item that runs the CreateDataSource method of the given action list under the
 * localized data source smart tag name; the second constructor also places it in a category.
 */
using DevExpress.Design.DataAccess;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public class DataSourceWizardDesignerActionMethodItem : DesignerActionMethodItem {
        public DataSourceWizardDesignerActionMethodItem(DesignerActionList actionList)
            : base(actionList, "CreateDataSource", GetActionName()) {
        }
        public DataSourceWizardDesignerActionMethodItem(DesignerActionList actionList, string category)
            : base(actionList, "CreateDataSource", GetActionName(), category) {
        }
        static string GetActionName() {
            return DataAccessLocalizer.GetString(DataAccessLocalizerStringId.DataSourceSmartTagActionName);
        }
    }
}
