using System;
using System.ComponentModel;
using DevExpress.Design.ComponentModel;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Makes the data source the settings describe: creates it, or takes the component chosen on the surface
	/// (CreateDataSourceItem), sets it up (InitializeDataSourceItem), hands it to the bound component (SetDataSource),
	/// sets the component's own binding properties and finally writes the code-behind the source needs.
	/// </summary>
	abstract class DataSourceGeneratorBase : IDataSourceGenerator {
		public void Generate(IDataSourceGeneratorContext context) {
			IModelItem dataSourceItem = CreateDataSourceItem(context);
			if(dataSourceItem != null)
				InitializeDataSourceItem(dataSourceItem, context);
			SetDataSource(dataSourceItem, context);
			SetCustomBindingProperties(context);
			GenerateCodeBehind(dataSourceItem, context);
		}
		protected virtual IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
			var info = context.SettingsModel.Info;
			var component = info is DataSourceInfo ? ((DataSourceInfo)info).Component : null;
			if(component != null) return new DevExpress.Design.Win.ModelGeneration.ModelItem(component);
			return info != null && info.SourceType != null ? context.CreateDataSource(info.SourceType) : null;
		}
		protected abstract void InitializeDataSourceItem(IModelItem dataSourceItem, IDataSourceGeneratorContext context);
		protected virtual void SetDataSource(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
			if(dataSourceItem == null)
				context.ClearDataSource();
			else
				context.SetDataSource(dataSourceItem);
		}
		protected virtual void SetCustomBindingProperties(IDataSourceGeneratorContext context) { }
		protected virtual bool GenerateCodeBehind(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
			return false;
		}
		protected static object GetComponent(IDataSourceGeneratorContext context) {
			return context.Component;
		}
		protected static Type GetElementType(IDataSourceGeneratorContext context) {
			return context.ElementType;
		}
		protected static string GetElementName(IDataSourceGeneratorContext context) {
			return context.ElementName;
		}
		public static void SetProperty(IModelItem item, string propertyName, object value) {
			item.Properties[propertyName].SetValue(value);
		}
		/// <summary>
		/// The statement that fills the data set from the XML file the data source info names.
		/// </summary>
		protected static string GenerateReadXmlExpression(IModelItem dataSourceItem, IDataSourceGeneratorContext context) {
			return context.GenerateExpression(new object[] { context.SettingsModel.Info.Name }, "xmlDataSet.ReadXml(@\"{0}\");");
		}
	}

	/// <summary>
	/// XPO sources: the XPO class that GetDataSourceObjectTypeName names, loading objects of the element type.
	/// </summary>
	abstract class XPObjectSourceGenerator : DataSourceGeneratorBase {
		protected override IModelItem CreateDataSourceItem(IDataSourceGeneratorContext context) {
			string typeName = GetDataSourceObjectTypeName(context);
			Type xpoType = XPODataTypeInfo.GetXPOType(typeName);
			if(xpoType == null)
				throw new InvalidOperationException("The XPO type " + typeName + " is not available.");
			return context.CreateDataSource(xpoType);
		}
		protected virtual string GetDataSourceObjectTypeName(IDataSourceGeneratorContext context) {
			return "XPCollection";
		}
		protected override void InitializeDataSourceItem(IModelItem xpoSourceItem, IDataSourceGeneratorContext context) {
			SetProperty(xpoSourceItem, "ObjectType", GetElementType(context));
		}
		protected static void SetDisplayableProperties(IModelItem xpoSourceItem, IDataSourceGeneratorContext context) {
			SetProperty(xpoSourceItem, "DisplayableProperties", string.Join(";", context.SettingsModel.Fields));
		}
		/// <summary>
		/// Names the item after the property (in the nameProperty given) and gives it the criteria that reads it.
		/// </summary>
		protected static IModelItem SetNameAndCriteria(PropertyDescriptor property, IModelItem item, string nameProperty) {
			SetProperty(item, nameProperty, property.Name);
			SetProperty(item, "Property", "[" + property.Name + "]");
			return item;
		}
		protected static IModelItem SetDirection(PropertySortDescription sortDescription, IModelItem item) {
			SetProperty(item, "Direction", sortDescription.Direction.ToString());
			return item;
		}
	}
}
