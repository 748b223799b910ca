/*
 * Declares the contracts of the data-source wizard. A technology constraint reports a type's
 * members, an info item carries them, and DataSourceInfo turns them into elements.
 * DataAccessTechnology then picks a settings model for the chosen processing mode and finds a
 * settings builder, which adds the wizard's properties through the builder context. A generator
 * reads the settings model from its generator context, creates or reuses a data source as an
 * IModelItem, sets its properties by name and assigns it to the bound component. The code-name
 * enums tie modes, XPO source types and properties to their localized texts.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using DevExpress.Data.Controls;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Each member has a Name and Description id pair in DataAccessLocalizerStringId, so a new
	/// member needs a new pair and its two strings. Its integer value is also the hash
	/// DataProcessingMode returns, so reordering members changes the hashes.
	/// </summary>
	public enum DataProcessingModeCodeName {
		/// <summary>
		/// DataAccessTechnology.CreateSettingsModel gives dedicated models to ServerMode through
		/// XPCollection. The binding modes, the in-memory modes and XMLtoDataSet fall through to
		/// DirectBindingSettingsModel.
		/// </summary>
		DirectBinding, SimpleBinding, InMemoryBindingSource, InMemoryCollectionView, BindingToObjectDataSource,
		ServerMode, InstantFeedback, PLinqServerMode, PLinqInstantFeedback, XPServerMode, XPInstantFeedback, XPCollection, XMLtoDataSet
	}
	/// <summary>
	/// The XPO component kinds. Like the modes, each member has a Name and Description id pair in
	/// DataAccessLocalizerStringId.
	/// </summary>
	public enum XPCollectionSourceTypeCodeName {
		XPCollection, XPView, XPBindingSource, XPServerCollectionSource, XPServerModeView, XPInstantFeedbackSource, XPInstantFeedbackView
	}
	/// <summary>
	/// The settings a data-source wizard page shows, one per Build step of a settings builder.
	/// </summary>
	public enum DataSourcePropertyCodeName {
		Tables, CustomBindingProperties, RowCount, ShowDesignData, ShowCodeBehind, JsonRoot, Query, ExcelPath, ServiceRoot,
		IsSynchronizedWithCurrentItem, DefaultSorting, KeyExpression, AreSourceRowsThreadSafe, ObjectType, XPOBindingType, XPOConnectionNote
	}

	/// <summary>
	/// GetCodeName is the value that CreateSettingsModel switches on. The struct constraint limits
	/// TCodeName to value types such as the enums above.
	/// </summary>
	public interface ILocalizableDataAccessObject<TCodeName> where TCodeName : struct {
		string Name { get; }
		string Description { get; }
		TCodeName GetCodeName();
	}
	public interface IDataProcessingMode : ILocalizableDataAccessObject<DataProcessingModeCodeName> { }
	/// <summary>
	/// DataAccessTechnology.GetProcessingModes creates an implementation by reflection, allowing a
	/// non-public parameterless constructor, and copies what it enumerates into an array.
	/// </summary>
	public interface IDataProcessingModesSet : IEnumerable<IDataProcessingMode> { }
	public interface IXPCollectionSourceType : ILocalizableDataAccessObject<XPCollectionSourceTypeCodeName> { }
	public interface IDataSourceProperty : ILocalizableDataAccessObject<DataSourcePropertyCodeName> {
		IDataSourceSettingsModel SettingsModel { get; }
		bool ShowName { get; }
	}

	public interface IDataAccessTechnologyConstraint {
		bool TryGetMembers(Type type, out IEnumerable<MemberInfo> members);
	}
	public interface IDataAccessTechnologyInfoItem {
		Type Type { get; }
		string Name { get; }
		/// <summary>
		/// DataSourceInfo turns each property type or method return type into an element,
		/// unwrapping a generic type to its last type argument. It skips other member kinds. If no
		/// member yields an element, the item's Type becomes the only one.
		/// </summary>
		IEnumerable<MemberInfo> Members { get; }
	}
	public interface IComponentDataAccessTechnologyInfoItem : IDataAccessTechnologyInfoItem {
		/// <summary>
		/// DataSourceInfo keeps this component, and when it is not null DataSourceGeneratorBase
		/// wraps it instead of creating a new data source.
		/// </summary>
		object Component { get; }
	}
	public interface ITypesProviderDataAccessTechnologyInfoItem : IDataAccessTechnologyInfoItem, IEnumerable<Type> { }

	public interface IExcelDataSourceInfo : IDataSourceInfo {
		string ExcelPath { get; }
	}
	public interface IUnboundDataSourceInfo : IDataSourceInfo {
		int RowCount { get; }
	}
	public interface IJsonRootInfo : IDataSourceElementInfo {
		object Component { get; }
		string DisplayName { get; }
	}

	/// <summary>
	/// The settings the user picks for one data source and processing mode. Error is empty when the settings are
	/// complete; Fields are the fields of the selected element.
	/// </summary>
	public interface IDataSourceSettingsModel : INotifyPropertyChanged, IDataErrorInfo {
		Type Key { get; }
		/// <summary>
		/// Generators read Info.Component and Info.SourceType to reuse or create the source, and
		/// GenerateReadXmlExpression uses Info.Name as the XML file path.
		/// </summary>
		IDataSourceInfo Info { get; }
		IDataProcessingMode ProcessingMode { get; }
		IEnumerable<IDataSourceElementInfo> Elements { get; }
		IDataSourceElementInfo SelectedElement { get; set; }
		/// <summary>
		/// XPObjectSourceGenerator joins these with semicolons into DisplayableProperties, so
		/// fields Id and Name give "Id;Name".
		/// </summary>
		IEnumerable<string> Fields { get; }
		bool IsValid { get; }
	}
	public interface IDirectBindingSettingsModel : IDataSourceSettingsModel { }
	public interface IUnboundSourceSettingsModel : IDataSourceSettingsModel {
		int RowCount { get; set; }
	}
	public interface IDomainDataSourceSettingsModel : IDataSourceSettingsModel {
		bool AutoLoad { get; set; }
		int LoadDelay { get; set; }
		int LoadInterval { get; set; }
		int LoadSize { get; set; }
		int RefreshInterval { get; set; }
	}
	public interface IDefaultSortingSettingsModel : IDataSourceSettingsModel {
		bool IsDefaultSortingAvailable { get; }
		string SortField { get; set; }
		ListSortDirection SortDirection { get; set; }
	}
	/// <summary>
	/// Server mode and instant feedback add KeyExpression through IServerModeSettingsModel. The
	/// Parallel LINQ models and the XPO instant feedback model derive from this base alone and have
	/// no key expression.
	/// </summary>
	public interface IServerModeSettingsModelBase : IDefaultSortingSettingsModel { }
	public interface IServerModeSettingsModel : IServerModeSettingsModelBase {
		string KeyExpression { get; set; }
	}
	public interface IInstantFeedbackSettingsModel : IServerModeSettingsModel {
		bool AreSourceRowsThreadSafe { get; set; }
	}
	public interface IPLinqServerModeSettingsModel : IServerModeSettingsModelBase { }
	public interface IPLinqInstantFeedbackSettingsModel : IServerModeSettingsModelBase { }
	public interface IXPCollectionSourceSettingsModel : IDefaultSortingSettingsModel {
		IEnumerable<IXPCollectionSourceType> Types { get; }
		IXPCollectionSourceType SelectedType { get; set; }
		string Note { get; }
	}
	public interface IXPInstantFeedbackSourceSettingsModel : IServerModeSettingsModelBase { }
	public interface IOLAPDataSourceSettingsModel : IDataSourceSettingsModel {
		string ConnectionString { get; }
		string DataProvider { get; }
	}
	/// <summary>
	/// For the ControlRowSource technology, DataAccessTechnology builds this model with a new
	/// ControlRows, whatever processing mode was chosen.
	/// </summary>
	public interface IControlRowSourceSettingsModel : IDataSourceSettingsModel {
		ControlRows ControlRows { get; }
	}

	public interface IDataSourceSettingsBuilder {
		/// <summary>
		/// DataAccessTechnology.CreateBuilder finds the implementing class by the technology's name
		/// and creates it with a possibly non-public parameterless constructor.
		/// </summary>
		void Build(IDataSourceSettingsBuilderContext context);
	}
	/// <summary>
	/// Collects the settings a wizard page shows for the chosen processing mode: each Build step adds its properties and
	/// returns the context, so steps chain.
	/// </summary>
	public interface IDataSourceSettingsBuilderContext {
		IDataProcessingMode ProcessingMode { get; }
		IDataSourceSettingsModel SettingsModel { get; }
		IEnumerable<IDataSourceProperty> Properties { get; }
		void ThrowNotSupported();
		IDataSourceSettingsBuilderContext BuildTables();
		IDataSourceSettingsBuilderContext BuildCustomBindingProperties();
		IDataSourceSettingsBuilderContext BuildRowCount();
		IDataSourceSettingsBuilderContext BuildDesignSettings();
		IDataSourceSettingsBuilderContext BuildJsonRoot();
		IDataSourceSettingsBuilderContext BuildQuery();
		IDataSourceSettingsBuilderContext BuildExcelPath();
		IDataSourceSettingsBuilderContext BuildServiceRoot();
		IDataSourceSettingsBuilderContext BuildCollectionViewSettings();
		IDataSourceSettingsBuilderContext BuildDefaultSorting();
		IDataSourceSettingsBuilderContext BuildServerModeSettings();
		IDataSourceSettingsBuilderContext BuildInstantFeedbackSettings();
		IDataSourceSettingsBuilderContext BuildObjectType();
		IDataSourceSettingsBuilderContext BuildXPOBindingType();
		IDataSourceSettingsBuilderContext BuildXPOConnectionNote();
	}

	/// <summary>
	/// A component (or other object) that the generator creates or sets, and its properties by name.
	/// </summary>
	public interface IModelItem {
		object Value { get; }
		IModelPropertyCollection Properties { get; }
	}
	public interface IModelPropertyCollection {
		/// <summary>
		/// DataSourceGeneratorBase.SetProperty passes names such as ObjectType and
		/// DisplayableProperties as plain strings, so they must match the component's property
		/// names.
		/// </summary>
		IModelProperty this[string name] { get; }
	}
	public interface IModelProperty {
		string Name { get; }
		object Value { get; }
		void SetValue(object value);
		IModelItemCollection Collection { get; }
	}
	public interface IModelItemCollection {
		int Count { get; }
		void Add(IModelItem item);
	}
	public interface IDataSourceGenerator {
		void Generate(IDataSourceGeneratorContext context);
	}
	/// <summary>
	/// Where a generator puts the data source it makes: the bound component, the new components and the code that
	/// assigns them.
	/// </summary>
	public interface IDataSourceGeneratorContext {
		IDataSourceSettingsModel SettingsModel { get; }
		object Component { get; }
		Type ElementType { get; }
		string ElementName { get; }
		string OLAPConnectionStringProperty { get; }
		string OLAPDataProviderProperty { get; }
		/// <summary>
		/// DataSourceGeneratorBase passes only the source type, leaving name null.
		/// XPObjectSourceGenerator passes the XPO type it resolved from a type name.
		/// </summary>
		IModelItem CreateDataSource(Type type, string name = null);
		/// <summary>
		/// Generate calls SetDataSource when CreateDataSourceItem returned an item, and
		/// ClearDataSource when it returned null.
		/// </summary>
		void SetDataSource(IModelItem dataSource);
		void ClearDataSource();
		void ClearDataMember();
		void SetCustomBindingProperty(string propertyName, object value);
		/// <summary>
		/// GenerateReadXmlExpression passes Info.Name as the single argument, with a format whose
		/// one {0} placeholder sits inside a verbatim string literal.
		/// </summary>
		string GenerateExpression(object[] args, string format);
		void GenerateCode(string code);
		void GenerateDataSourceAssignment(string expression);
	}
}
