/*
 * Supplies the default English texts of the data-source wizard. DataAccessLocalizerStringId lists
 * a Name and a Description id for each processing mode, each XPO source type and each wizard
 * property, plus one id for the smart-tag action. DataAccessLocalizer fills its string table with
 * one text per id. GetString looks an id up on the active localizer and creates the default one
 * when none is set.
 */
using DevExpress.Utils.Localization;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Ids of the data-source wizard's texts: a code name followed by its kind and Name or Description, as
	/// LocalizableDataAccessObject builds them.
	/// </summary>
	public enum DataAccessLocalizerStringId {
		/// <summary>
		/// The ids come in Name/Description pairs, in the same order as the members of
		/// DataProcessingModeCodeName, then XPCollectionSourceTypeCodeName, then
		/// DataSourcePropertyCodeName. Each id is the code name, then the enum's kind, then Name or
		/// Description. Adding a code name therefore means adding its pair here and two AddString
		/// calls in PopulateStringTable.
		/// </summary>
		DirectBindingDataProcessingModeName, DirectBindingDataProcessingModeDescription, SimpleBindingDataProcessingModeName, SimpleBindingDataProcessingModeDescription,
		InMemoryBindingSourceDataProcessingModeName, InMemoryBindingSourceDataProcessingModeDescription, InMemoryCollectionViewDataProcessingModeName, InMemoryCollectionViewDataProcessingModeDescription,
		BindingToObjectDataSourceDataProcessingModeName, BindingToObjectDataSourceDataProcessingModeDescription, ServerModeDataProcessingModeName, ServerModeDataProcessingModeDescription,
		InstantFeedbackDataProcessingModeName, InstantFeedbackDataProcessingModeDescription, PLinqServerModeDataProcessingModeName, PLinqServerModeDataProcessingModeDescription,
		PLinqInstantFeedbackDataProcessingModeName, PLinqInstantFeedbackDataProcessingModeDescription, XPServerModeDataProcessingModeName, XPServerModeDataProcessingModeDescription,
		XPInstantFeedbackDataProcessingModeName, XPInstantFeedbackDataProcessingModeDescription, XPCollectionDataProcessingModeName, XPCollectionDataProcessingModeDescription,
		/// <summary>
		/// XMLtoDataSet closes the mode pairs and the XPO source type pairs start here.
		/// XPCollection is both a mode and a source type, and the kind in the middle of the id
		/// keeps its two text pairs apart.
		/// </summary>
		XMLtoDataSetDataProcessingModeName, XMLtoDataSetDataProcessingModeDescription, XPCollectionXPCollectionSourceTypeName, XPCollectionXPCollectionSourceTypeDescription,
		XPViewXPCollectionSourceTypeName, XPViewXPCollectionSourceTypeDescription, XPBindingSourceXPCollectionSourceTypeName, XPBindingSourceXPCollectionSourceTypeDescription,
		XPServerCollectionSourceXPCollectionSourceTypeName, XPServerCollectionSourceXPCollectionSourceTypeDescription, XPServerModeViewXPCollectionSourceTypeName, XPServerModeViewXPCollectionSourceTypeDescription,
		XPInstantFeedbackSourceXPCollectionSourceTypeName, XPInstantFeedbackSourceXPCollectionSourceTypeDescription, XPInstantFeedbackViewXPCollectionSourceTypeName, XPInstantFeedbackViewXPCollectionSourceTypeDescription,
		/// <summary>
		/// The wizard property pairs, in the order of DataSourcePropertyCodeName, from Tables to
		/// XPOConnectionNote.
		/// </summary>
		TablesDataSourcePropertyName, TablesDataSourcePropertyDescription, CustomBindingPropertiesDataSourcePropertyName, CustomBindingPropertiesDataSourcePropertyDescription,
		RowCountDataSourcePropertyName, RowCountDataSourcePropertyDescription, ShowDesignDataDataSourcePropertyName, ShowDesignDataDataSourcePropertyDescription,
		ShowCodeBehindDataSourcePropertyName, ShowCodeBehindDataSourcePropertyDescription, JsonRootDataSourcePropertyName, JsonRootDataSourcePropertyDescription,
		QueryDataSourcePropertyName, QueryDataSourcePropertyDescription, ExcelPathDataSourcePropertyName, ExcelPathDataSourcePropertyDescription,
		ServiceRootDataSourcePropertyName, ServiceRootDataSourcePropertyDescription, IsSynchronizedWithCurrentItemDataSourcePropertyName, IsSynchronizedWithCurrentItemDataSourcePropertyDescription,
		DefaultSortingDataSourcePropertyName, DefaultSortingDataSourcePropertyDescription, KeyExpressionDataSourcePropertyName, KeyExpressionDataSourcePropertyDescription,
		AreSourceRowsThreadSafeDataSourcePropertyName, AreSourceRowsThreadSafeDataSourcePropertyDescription, ObjectTypeDataSourcePropertyName, ObjectTypeDataSourcePropertyDescription,
		XPOBindingTypeDataSourcePropertyName, XPOBindingTypeDataSourcePropertyDescription, XPOConnectionNoteDataSourcePropertyName, XPOConnectionNoteDataSourcePropertyDescription,
		/// <summary>
		/// The only id that belongs to no code name: the text of the smart-tag action that opens
		/// the wizard.
		/// </summary>
		DataSourceSmartTagActionName
	}
	/// <summary>
	/// The data-source wizard's texts; Active may be replaced by a localizer of another language.
	/// </summary>
	public class DataAccessLocalizer : XtraLocalizer<DataAccessLocalizerStringId> {
		/// <summary>
		/// When Active is null, the same expression creates a default DataAccessLocalizer, stores
		/// it in Active and asks it. Later calls find Active set and reuse that instance, so a
		/// localizer assigned to Active beforehand is used instead of the default. For example,
		/// with nothing assigned, ServerModeDataProcessingModeName gives the "Server Mode" text
		/// that PopulateStringTable adds.
		/// </summary>
		public static string GetString(DataAccessLocalizerStringId id) {
			return (Active ?? (Active = new DataAccessLocalizer())).GetLocalizedString(id);
		}
		/// <summary>
		/// Adds one text for every id, in the enum's order, so each Name and Description lookup of
		/// a code name finds an entry in the default table.
		/// </summary>
		protected override void PopulateStringTable() {
			// These are the texts for the DataProcessingModes instances. When a technology has no
			// modes set of its own, DataAccessTechnology.GetProcessingModes falls back to
			// DirectBinding and SimpleBinding, so such technologies show only these first two
			// pairs.
			AddString(DataAccessLocalizerStringId.DirectBindingDataProcessingModeName, "Direct Binding");
			AddString(DataAccessLocalizerStringId.DirectBindingDataProcessingModeDescription, "The control is bound to the data source object itself.");
			AddString(DataAccessLocalizerStringId.SimpleBindingDataProcessingModeName, "Simple Binding");
			AddString(DataAccessLocalizerStringId.SimpleBindingDataProcessingModeDescription, "The control is bound to the data source through a data member.");
			// The in-memory and object-data-source modes get no model of their own in
			// CreateSettingsModel and use DirectBindingSettingsModel, so these texts only tell the
			// modes apart.
			AddString(DataAccessLocalizerStringId.InMemoryBindingSourceDataProcessingModeName, "Binding via the BindingSource Component");
			AddString(DataAccessLocalizerStringId.InMemoryBindingSourceDataProcessingModeDescription, "The data is loaded into memory and reached through a BindingSource component.");
			AddString(DataAccessLocalizerStringId.InMemoryCollectionViewDataProcessingModeName, "Binding via the Collection View");
			AddString(DataAccessLocalizerStringId.InMemoryCollectionViewDataProcessingModeDescription, "The data is loaded into memory and reached through a collection view.");
			AddString(DataAccessLocalizerStringId.BindingToObjectDataSourceDataProcessingModeName, "Binding to an Object Data Source");
			AddString(DataAccessLocalizerStringId.BindingToObjectDataSourceDataProcessingModeDescription, "The control is bound to an object data source that describes the data type.");
			// For server mode and instant feedback, CreateSettingsModel returns
			// ServerModeSettingsModel and InstantFeedbackSettingsModel. Their settings interfaces
			// carry the key expression and thread-safety options whose texts appear further down.
			AddString(DataAccessLocalizerStringId.ServerModeDataProcessingModeName, "Server Mode");
			AddString(DataAccessLocalizerStringId.ServerModeDataProcessingModeDescription, "Rows are loaded in small portions on demand; sorting, grouping and filtering run on the data server.");
			AddString(DataAccessLocalizerStringId.InstantFeedbackDataProcessingModeName, "Instant Feedback");
			AddString(DataAccessLocalizerStringId.InstantFeedbackDataProcessingModeDescription, "Server mode in a background thread: the control stays responsive while rows load.");
			// The Parallel LINQ modes get models built on IServerModeSettingsModelBase, which has
			// default sorting but no KeyExpression, so the key-expression text does not apply to
			// them.
			AddString(DataAccessLocalizerStringId.PLinqServerModeDataProcessingModeName, "Parallel LINQ Server Mode");
			AddString(DataAccessLocalizerStringId.PLinqServerModeDataProcessingModeDescription, "Server mode over an in-memory collection, processed with Parallel LINQ.");
			AddString(DataAccessLocalizerStringId.PLinqInstantFeedbackDataProcessingModeName, "Parallel LINQ Instant Feedback");
			AddString(DataAccessLocalizerStringId.PLinqInstantFeedbackDataProcessingModeDescription, "Instant feedback over an in-memory collection, processed with Parallel LINQ.");
			// XPServerMode, XPInstantFeedback and XPCollection each get an XPO settings model in
			// CreateSettingsModel. Their data sources are made by XPO generators, which set the
			// ObjectType property.
			AddString(DataAccessLocalizerStringId.XPServerModeDataProcessingModeName, "XPO Server Mode");
			AddString(DataAccessLocalizerStringId.XPServerModeDataProcessingModeDescription, "Persistent objects are loaded on demand by an XPO server-mode source.");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackDataProcessingModeName, "XPO Instant Feedback");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackDataProcessingModeDescription, "Persistent objects are loaded in a background thread by an XPO instant feedback source.");
			AddString(DataAccessLocalizerStringId.XPCollectionDataProcessingModeName, "XPO Collection");
			AddString(DataAccessLocalizerStringId.XPCollectionDataProcessingModeDescription, "Persistent objects are loaded into an XPO collection.");
			// The data set named here is the one GenerateReadXmlExpression fills by calling
			// ReadXml with the data source info's Name as the file path.
			AddString(DataAccessLocalizerStringId.XMLtoDataSetDataProcessingModeName, "XML to DataSet");
			AddString(DataAccessLocalizerStringId.XMLtoDataSetDataProcessingModeDescription, "The XML file is read into a DataSet, whose table the control is bound to.");
			// The texts for the XPO component kinds in XPCollectionSourceTypeCodeName.
			// XPObjectSourceGenerator uses "XPCollection" as its default component type name,
			// matching the first kind.
			AddString(DataAccessLocalizerStringId.XPCollectionXPCollectionSourceTypeName, "XPCollection");
			AddString(DataAccessLocalizerStringId.XPCollectionXPCollectionSourceTypeDescription, "A collection of persistent objects of one class.");
			AddString(DataAccessLocalizerStringId.XPViewXPCollectionSourceTypeName, "XPView");
			AddString(DataAccessLocalizerStringId.XPViewXPCollectionSourceTypeDescription, "A read-only view of the values of chosen persistent properties.");
			AddString(DataAccessLocalizerStringId.XPBindingSourceXPCollectionSourceTypeName, "XPBindingSource");
			AddString(DataAccessLocalizerStringId.XPBindingSourceXPCollectionSourceTypeDescription, "A binding source over a collection of persistent objects.");
			AddString(DataAccessLocalizerStringId.XPServerCollectionSourceXPCollectionSourceTypeName, "XPServerCollectionSource");
			AddString(DataAccessLocalizerStringId.XPServerCollectionSourceXPCollectionSourceTypeDescription, "A server-mode source of persistent objects.");
			AddString(DataAccessLocalizerStringId.XPServerModeViewXPCollectionSourceTypeName, "XPServerModeView");
			AddString(DataAccessLocalizerStringId.XPServerModeViewXPCollectionSourceTypeDescription, "A server-mode view of the values of chosen persistent properties.");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackSourceXPCollectionSourceTypeName, "XPInstantFeedbackSource");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackSourceXPCollectionSourceTypeDescription, "An instant feedback source of persistent objects.");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackViewXPCollectionSourceTypeName, "XPInstantFeedbackView");
			AddString(DataAccessLocalizerStringId.XPInstantFeedbackViewXPCollectionSourceTypeDescription, "An instant feedback view of the values of chosen persistent properties.");
			// The wizard property texts. The Name shown need not match the code name: the Tables
			// property is labelled with the singular "Table", and CustomBindingProperties is
			// labelled "Fields".
			AddString(DataAccessLocalizerStringId.TablesDataSourcePropertyName, "Table");
			AddString(DataAccessLocalizerStringId.TablesDataSourcePropertyDescription, "The table or collection whose rows the control shows.");
			AddString(DataAccessLocalizerStringId.CustomBindingPropertiesDataSourcePropertyName, "Fields");
			AddString(DataAccessLocalizerStringId.CustomBindingPropertiesDataSourcePropertyDescription, "The fields the control shows.");
			// Row Count corresponds to the RowCount of IUnboundDataSourceInfo and
			// IUnboundSourceSettingsModel.
			AddString(DataAccessLocalizerStringId.RowCountDataSourcePropertyName, "Row Count");
			AddString(DataAccessLocalizerStringId.RowCountDataSourcePropertyDescription, "The number of rows the source provides.");
			AddString(DataAccessLocalizerStringId.ShowDesignDataDataSourcePropertyName, "Show design-time data");
			AddString(DataAccessLocalizerStringId.ShowDesignDataDataSourcePropertyDescription, "Sample rows are shown at design time.");
			AddString(DataAccessLocalizerStringId.ShowCodeBehindDataSourcePropertyName, "Show code-behind");
			AddString(DataAccessLocalizerStringId.ShowCodeBehindDataSourcePropertyDescription, "The generated data-loading code is shown.");
			AddString(DataAccessLocalizerStringId.JsonRootDataSourcePropertyName, "Root Element");
			AddString(DataAccessLocalizerStringId.JsonRootDataSourcePropertyDescription, "The JSON element whose items become rows.");
			AddString(DataAccessLocalizerStringId.QueryDataSourcePropertyName, "Query");
			AddString(DataAccessLocalizerStringId.QueryDataSourcePropertyDescription, "The query whose result becomes the rows.");
			// The File property corresponds to IExcelDataSourceInfo.ExcelPath.
			AddString(DataAccessLocalizerStringId.ExcelPathDataSourcePropertyName, "File");
			AddString(DataAccessLocalizerStringId.ExcelPathDataSourcePropertyDescription, "The workbook the data is read from.");
			AddString(DataAccessLocalizerStringId.ServiceRootDataSourcePropertyName, "Service Root");
			AddString(DataAccessLocalizerStringId.ServiceRootDataSourcePropertyDescription, "The address of the data service.");
			AddString(DataAccessLocalizerStringId.IsSynchronizedWithCurrentItemDataSourcePropertyName, "Synchronize with the current item");
			AddString(DataAccessLocalizerStringId.IsSynchronizedWithCurrentItemDataSourcePropertyDescription, "The control's focused row follows the current item of the view.");
			// Default sorting corresponds to SortField and SortDirection of
			// IDefaultSortingSettingsModel. Server-mode, Parallel LINQ and XPO collection models
			// all inherit that interface.
			AddString(DataAccessLocalizerStringId.DefaultSortingDataSourcePropertyName, "Default Sorting");
			AddString(DataAccessLocalizerStringId.DefaultSortingDataSourcePropertyDescription, "The field and direction rows are sorted by until the user sorts them.");
			// These two pairs match IServerModeSettingsModel.KeyExpression and
			// IInstantFeedbackSettingsModel.AreSourceRowsThreadSafe.
			AddString(DataAccessLocalizerStringId.KeyExpressionDataSourcePropertyName, "Key Expression");
			AddString(DataAccessLocalizerStringId.KeyExpressionDataSourcePropertyDescription, "The field or fields that identify a row.");
			AddString(DataAccessLocalizerStringId.AreSourceRowsThreadSafeDataSourcePropertyName, "Source rows are thread-safe");
			AddString(DataAccessLocalizerStringId.AreSourceRowsThreadSafeDataSourcePropertyDescription, "Rows may be read from the background thread.");
			// The object type is what XPObjectSourceGenerator writes into the XPO component's
			// ObjectType property, taken from the element type of the generator context.
			AddString(DataAccessLocalizerStringId.ObjectTypeDataSourcePropertyName, "Object Type");
			AddString(DataAccessLocalizerStringId.ObjectTypeDataSourcePropertyDescription, "The persistent class whose objects become rows.");
			AddString(DataAccessLocalizerStringId.XPOBindingTypeDataSourcePropertyName, "Binding Type");
			AddString(DataAccessLocalizerStringId.XPOBindingTypeDataSourcePropertyDescription, "The XPO component that provides the objects.");
			AddString(DataAccessLocalizerStringId.XPOConnectionNoteDataSourcePropertyName, "Connection");
			AddString(DataAccessLocalizerStringId.XPOConnectionNoteDataSourcePropertyDescription, "XPO connects through the data layer the application sets up; make sure it is set before the data is loaded.");
			// The smart-tag action text has a Name id only, with no Description partner.
			AddString(DataAccessLocalizerStringId.DataSourceSmartTagActionName, "Add Data Source...");
		}
	}
}
