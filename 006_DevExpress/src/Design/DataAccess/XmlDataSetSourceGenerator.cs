/*
 * Produces an XML dataset source as code-behind instead of a designer item. SetDataSource clears
 * the data source and the data member, then GenerateCodeBehind emits the XML read code and assigns
 * the chosen element's table as the data source.
 */
namespace DevExpress.Design.DataAccess {
    class XmlDataSetSourceGenerator : DataSourceGeneratorBase {

        protected override void InitializeDataSourceItem(IModelItem dataSourceItem, IDataSourceGeneratorContext context) { }

        protected override void SetDataSource(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            context.ClearDataSource();
            context.ClearDataMember();
        }

        protected sealed override bool GenerateCodeBehind(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
            context.GenerateCode(GenerateReadXmlExpression(dataSourceItem, context));
            // The element name fills the table indexer, so an element Orders yields
            // xmlDataSet.Tables["Orders"]. This is emitted after the read code.
            context.GenerateDataSourceAssignment(context.GenerateExpression(new object[] { GetElementName(context) }, "xmlDataSet.Tables[\"{0}\"]"));
            return true;
        }
    }
}
