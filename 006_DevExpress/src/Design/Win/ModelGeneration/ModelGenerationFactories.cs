/*
 * Supplies the Windows Forms design-time pieces of data-source generation. Component lookup scans
 * the designer host's container against a technology constraint. The generator factory picks a
 * generator from the settings model's type and processing mode. The builder context gathers, in
 * order, the settings properties a builder asks for. The generator context creates data sources
 * through the host, assigns them to the bound component through ModelItem, and collects
 * code-behind lines. ModelItem reads and writes any object's properties by name through
 * TypeDescriptor, with value conversion and list access.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Linq;
using DevExpress.Design.DataAccess;
using DevExpress.Design.UI;

namespace DevExpress.Design.Win.ModelGeneration {
	/// <summary>
	/// The components on the design surface that a data-access technology recognises (a data set, a data source
	/// component...).
	/// </summary>
	public interface IDataAccessTechnologyComponentsProviderFactory {
		IEnumerable<IComponentDataAccessTechnologyInfoItem> GetComponents(IServiceProvider serviceProvider, IDataAccessTechnologyConstraint constraint);
	}
	public sealed class DataAccessTechnologyComponentsProviderFactory : IDataAccessTechnologyComponentsProviderFactory {
		public IEnumerable<IComponentDataAccessTechnologyInfoItem> GetComponents(IServiceProvider serviceProvider, IDataAccessTechnologyConstraint constraint) {
			// With no service provider or no designer host, the result is an empty array rather
			// than null.
			var host = serviceProvider != null ? serviceProvider.GetService(typeof(IDesignerHost)) as IDesignerHost : null;
			if(host == null) return new IComponentDataAccessTechnologyInfoItem[0];
			var result = new List<IComponentDataAccessTechnologyInfoItem>();
			foreach(IComponent component in host.Container.Components) {
				IEnumerable<System.Reflection.MemberInfo> members;
				// Only the outcome of TryGetMembers decides whether a component is listed; the
				// item keeps just the component and its runtime type.
				if(constraint.TryGetMembers(component.GetType(), out members))
					result.Add(new ComponentDataAccessTechnologyInfoItem(component, component.GetType()));
			}
			return result;
		}
	}

	/// <summary>
	/// The services the generators of one platform use; unregistered ones come from the platform's container.
	/// </summary>
	public interface IModelGenerationServiceContainer : DevExpress.Design.UI.IServiceContainer { }
	public sealed class ModelGenerationServiceContainer : DevExpress.Design.UI.ServiceContainer, IModelGenerationServiceContainer {
		/// <summary>
		/// Every instance takes the single static Platform.ServiceContainer as its parent.
		/// </summary>
		public ModelGenerationServiceContainer()
			: base(Platform.ServiceContainer) {
		}
	}

	public interface IDataSourceSettingsBuilderContextFactory {
		IDataSourceSettingsBuilderContext Create(IDataSourceSettingsModel settingsModel);
	}
	public sealed class DataSourceSettingsBuilderContextFactory : IDataSourceSettingsBuilderContextFactory {
		public IDataSourceSettingsBuilderContext Create(IDataSourceSettingsModel settingsModel) {
			return new DataSourceSettingsBuilderContext(settingsModel);
		}
	}

	public interface IDataSourceGeneratorContextFactory {
		IDataSourceGeneratorContext Create(IServiceProvider serviceProvider, object component, IDataSourceSettingsModel settingsModel);
	}
	public sealed class DataSourceGeneratorContextFactory : IDataSourceGeneratorContextFactory {
		public IDataSourceGeneratorContext Create(IServiceProvider serviceProvider, object component, IDataSourceSettingsModel settingsModel) {
			return new DataSourceGeneratorContext(serviceProvider, component, settingsModel);
		}
	}

	/// <summary>
	/// The generator that makes the data source of a processing mode, where the Windows Forms designer has one:
	/// XPO collections, bound control rows, XML read into a data set; other modes bind the control directly.
	/// </summary>
	public interface IDataSourceGeneratorFactory {
		IDataSourceGenerator Create(IDataSourceSettingsModel settingsModel);
	}
	public sealed class DataSourceGeneratorFactory : IDataSourceGeneratorFactory {
		public IDataSourceGenerator Create(IDataSourceSettingsModel settingsModel) {
			// Checked in order, so a model implementing several of these interfaces gets the first
			// match, e.g. a control-row model that is also an OLAP model gets
			// ControlRowSourceBindingGenerator. Only when none match does the processing mode
			// decide, and a null mode falls through to direct binding.
			if(settingsModel is IControlRowSourceSettingsModel)
				return new ControlRowSourceBindingGenerator();
			if(settingsModel is IOLAPDataSourceSettingsModel)
				return new OLAPSourceGenerator();
			if(settingsModel is IXPCollectionSourceSettingsModel)
				return new XPCollectionSourceGenerator();
			var mode = settingsModel.ProcessingMode;
			if(mode != null && mode.GetCodeName() == DataProcessingModeCodeName.XMLtoDataSet)
				return new XmlDataSetSourceGenerator();
			return new DirectBindingGenerator();
		}
		sealed class DirectBindingGenerator : DataSourceGeneratorBase {
			/// <summary>
			/// Leaves the new data-source item as created, so the base class's steps are the whole
			/// generation.
			/// </summary>
			protected override void InitializeDataSourceItem(IModelItem dataSourceItem, IDataSourceGeneratorContext context) { }
		}
	}

	/// <summary>
	/// The settings a builder asks for, in order, each once.
	/// </summary>
	sealed class DataSourceSettingsBuilderContext : IDataSourceSettingsBuilderContext {
		readonly IDataSourceSettingsModel settingsModel;
		readonly List<IDataSourceProperty> properties = new List<IDataSourceProperty>();
		public DataSourceSettingsBuilderContext(IDataSourceSettingsModel settingsModel) {
			this.settingsModel = settingsModel;
		}
		public IDataProcessingMode ProcessingMode { get { return settingsModel.ProcessingMode; } }
		public IDataSourceSettingsModel SettingsModel { get { return settingsModel; } }
		public IEnumerable<IDataSourceProperty> Properties { get { return properties; } }
		public void ThrowNotSupported() {
			// A missing processing mode is reported as (none), so building the message cannot fail
			// on null.
			string mode = ProcessingMode != null ? ProcessingMode.GetCodeName().ToString() : "(none)";
			throw new NotSupportedException(string.Format(CultureInfo.InvariantCulture, "The {0} processing mode is not supported by this data source.", mode));
		}
		/// <summary>
		/// Skips code names already present, so properties keeps the order of first request. For
		/// example, BuildServerModeSettings then BuildInstantFeedbackSettings yields KeyExpression
		/// once, followed by AreSourceRowsThreadSafe.
		/// </summary>
		IDataSourceSettingsBuilderContext Add(params DataSourcePropertyCodeName[] codeNames) {
			foreach(var codeName in codeNames) {
				if(!properties.Any(p => p.GetCodeName() == codeName))
					properties.Add(new DataSourceProperty(codeName, settingsModel));
			}
			return this;
		}
		public IDataSourceSettingsBuilderContext BuildTables() { return Add(DataSourcePropertyCodeName.Tables); }
		public IDataSourceSettingsBuilderContext BuildCustomBindingProperties() { return Add(DataSourcePropertyCodeName.CustomBindingProperties); }
		public IDataSourceSettingsBuilderContext BuildRowCount() { return Add(DataSourcePropertyCodeName.RowCount); }
		public IDataSourceSettingsBuilderContext BuildDesignSettings() { return Add(DataSourcePropertyCodeName.ShowDesignData, DataSourcePropertyCodeName.ShowCodeBehind); }
		public IDataSourceSettingsBuilderContext BuildJsonRoot() { return Add(DataSourcePropertyCodeName.JsonRoot); }
		public IDataSourceSettingsBuilderContext BuildQuery() { return Add(DataSourcePropertyCodeName.Query); }
		public IDataSourceSettingsBuilderContext BuildExcelPath() { return Add(DataSourcePropertyCodeName.ExcelPath); }
		public IDataSourceSettingsBuilderContext BuildServiceRoot() { return Add(DataSourcePropertyCodeName.ServiceRoot); }
		public IDataSourceSettingsBuilderContext BuildCollectionViewSettings() { return Add(DataSourcePropertyCodeName.IsSynchronizedWithCurrentItem); }
		public IDataSourceSettingsBuilderContext BuildDefaultSorting() { return Add(DataSourcePropertyCodeName.DefaultSorting); }
		public IDataSourceSettingsBuilderContext BuildServerModeSettings() { return Add(DataSourcePropertyCodeName.KeyExpression); }
		public IDataSourceSettingsBuilderContext BuildInstantFeedbackSettings() { return Add(DataSourcePropertyCodeName.KeyExpression, DataSourcePropertyCodeName.AreSourceRowsThreadSafe); }
		public IDataSourceSettingsBuilderContext BuildObjectType() { return Add(DataSourcePropertyCodeName.ObjectType); }
		public IDataSourceSettingsBuilderContext BuildXPOBindingType() { return Add(DataSourcePropertyCodeName.XPOBindingType); }
		public IDataSourceSettingsBuilderContext BuildXPOConnectionNote() { return Add(DataSourcePropertyCodeName.XPOConnectionNote); }
	}

	/// <summary>
	/// Generates into a Windows Forms design surface: new data sources are components of the designer host (or plain
	/// objects when they are no components), the bound component gets them through its DataSource property, and the
	/// code-behind is collected as statements.
	/// </summary>
	sealed class DataSourceGeneratorContext : IDataSourceGeneratorContext {
		readonly IServiceProvider serviceProvider;
		readonly List<string> codeBehind = new List<string>();
		public DataSourceGeneratorContext(IServiceProvider serviceProvider, object component, IDataSourceSettingsModel settingsModel) {
			this.serviceProvider = serviceProvider;
			Component = component;
			SettingsModel = settingsModel;
		}
		public IDataSourceSettingsModel SettingsModel { get; private set; }
		public object Component { get; private set; }
		public IEnumerable<string> CodeBehind { get { return codeBehind; } }
		public Type ElementType {
			get {
				// The selected element's own type wins when it is an ElementTypeInfo. Any other
				// element kind falls back to the data source's type, and the result is null when
				// there is no Info either.
				var element = SettingsModel.SelectedElement as ElementTypeInfo;
				if(element != null) return element.ElementType;
				return SettingsModel.Info != null ? SettingsModel.Info.SourceType : null;
			}
		}
		/// <summary>
		/// Null when no element is selected.
		/// </summary>
		public string ElementName { get { return SettingsModel.SelectedElement != null ? SettingsModel.SelectedElement.Name : null; } }
		public string OLAPConnectionStringProperty { get { return "OLAPConnectionString"; } }
		public string OLAPDataProviderProperty { get { return "OLAPDataProvider"; } }
		public IModelItem CreateDataSource(Type type, string name = null) {
			var host = serviceProvider != null ? serviceProvider.GetService(typeof(IDesignerHost)) as IDesignerHost : null;
			// Only IComponent types go through the host, which adds them to the designer's
			// container under the given name. Other types, or any type when there is no host, need
			// a public parameterless constructor, or Activator throws.
			object value = host != null && typeof(IComponent).IsAssignableFrom(type) ? host.CreateComponent(type, name) : Activator.CreateInstance(type);
			return new ModelItem(value);
		}
		public void SetDataSource(IModelItem dataSource) {
			// Goes through ModelItem's indexer, so a component without a DataSource property
			// throws ArgumentException.
			SetCustomBindingProperty("DataSource", dataSource.Value);
		}
		public void ClearDataSource() {
			SetCustomBindingProperty("DataSource", null);
		}
		public void ClearDataMember() {
			// Checked first because ModelItem's indexer throws for a missing property, and not
			// every bound component has DataMember.
			if(TypeDescriptor.GetProperties(Component)["DataMember"] != null)
				SetCustomBindingProperty("DataMember", null);
		}
		public void SetCustomBindingProperty(string propertyName, object value) {
			// A fresh wrapper on each call, so the property descriptor is looked up every time.
			new ModelItem(Component).Properties[propertyName].SetValue(value);
		}
		public string GenerateExpression(object[] args, string format) {
			// Invariant culture keeps generated code independent of the designer's locale, e.g.
			// 1.5 stays 1.5 rather than 1,5.
			return string.Format(CultureInfo.InvariantCulture, format, args);
		}
		public void GenerateCode(string code) {
			codeBehind.Add(code);
		}
		public void GenerateDataSourceAssignment(string expression) {
			var component = Component as IComponent;
			// A sited component is named by its site name, giving e.g. gridControl1.DataSource =
			// ds;. An unsited component or a non-component gives this.DataSource = ds;.
			string name = component != null && component.Site != null ? component.Site.Name : "this";
			codeBehind.Add(string.Format(CultureInfo.InvariantCulture, "{0}.DataSource = {1};", name, expression));
		}
	}

	/// <summary>
	/// An object and its properties through TypeDescriptor (so a sited component's changes reach the designer); a
	/// value of another type is converted by the property's converter, a collection property takes items.
	/// </summary>
	sealed class ModelItem : IModelItem, IModelPropertyCollection {
		public ModelItem(object value) {
			Value = value;
		}
		public object Value { get; private set; }
		public IModelPropertyCollection Properties { get { return this; } }
		IModelProperty IModelPropertyCollection.this[string name] {
			get {
				// TypeDescriptor also returns the extender and filtered properties of a sited
				// component, not only the reflected ones. The lookup is by exact, case-sensitive
				// name.
				PropertyDescriptor descriptor = TypeDescriptor.GetProperties(Value)[name];
				if(descriptor == null)
					throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, "{0} has no property {1}.", Value.GetType().Name, name), "name");
				return new ModelProperty(Value, descriptor);
			}
		}
		sealed class ModelProperty : IModelProperty, IModelItemCollection {
			readonly object owner;
			readonly PropertyDescriptor descriptor;
			public ModelProperty(object owner, PropertyDescriptor descriptor) {
				this.owner = owner;
				this.descriptor = descriptor;
			}
			public string Name { get { return descriptor.Name; } }
			public object Value { get { return descriptor.GetValue(owner); } }
			public void SetValue(object value) {
				// Converts only when the value is not already of the property type and the
				// converter accepts its type, e.g. the string "5" for an Int32 property. Otherwise
				// the value goes to SetValue unchanged, and null is never converted.
				if(value != null && !descriptor.PropertyType.IsInstanceOfType(value) && descriptor.Converter.CanConvertFrom(value.GetType()))
					value = descriptor.Converter.ConvertFrom(null, CultureInfo.InvariantCulture, value);
				// For a sited component, PropertyDescriptor.SetValue raises the component change
				// notifications, so the designer records the change.
				descriptor.SetValue(owner, value);
			}
			public IModelItemCollection Collection { get { return this; } }
			IList List {
				// The list is re-read through the descriptor on every access, so Count and Add see
				// the property's current value; a value that is not an IList throws.
				get {
					var list = Value as IList;
					if(list == null) throw new InvalidOperationException(Name + " is not a collection.");
					return list;
				}
			}
			public int Count { get { return List.Count; } }
			public void Add(IModelItem item) {
				// Adds the wrapped object, not the ModelItem itself; a read-only or fixed-size
				// list throws from IList.Add.
				List.Add(item.Value);
			}
		}
	}
}
