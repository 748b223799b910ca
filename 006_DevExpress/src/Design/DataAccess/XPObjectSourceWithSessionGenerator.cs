/*
 * Adds an XPO session to generated XPO data sources by creating a UnitOfWork item before the
 * source item and assigning it to the source's Session property. The sessionItem field links the
 * two steps, so creation must come before initialization.
 */
namespace DevExpress.Design.DataAccess {
    abstract class XPObjectSourceWithSessionGenerator : XPObjectSourceGenerator {
        IModelItem sessionItem;
        protected override IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
            sessionItem = context.CreateDataSource(XPODataSourceHelper.GetXPOSessionType());
            return base.CreateDataSourceItem(context);
        }
        protected override void InitializeDataSourceItem(IModelItem xpoSourceItem, IDataSourceGeneratorContext context) {
            // Session is assigned before base initialization, so later property setup sees an
            // object that already has its session.
            SetProperty(xpoSourceItem, "Session", sessionItem.Value);
            base.InitializeDataSourceItem(xpoSourceItem, context);
        }
    }
}
