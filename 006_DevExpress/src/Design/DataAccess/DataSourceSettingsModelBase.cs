/*
 * Holds the wizard's settings for one data-access choice. The data source info supplies the
 * elements, one element is selected (the first when the model is built), and the field list
 * follows that selection. Each setter goes through SetProperty, which stores the value, raises
 * PropertyChanged and only then runs a callback. So a new SelectedElement also announces Fields,
 * and the sorting model drops a sort field the new element lacks. Validation rules are lambdas
 * grouped by property name: the indexer gives a property's first message, Error gives the first
 * message across all names, and IsValid turns that into a flag.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Base of the wizard's settings models: the data source, its elements and the selected one, the selected
	/// element's fields, property-change notification and the validation rules a model registers (IDataErrorInfo).
	/// </summary>
	abstract class DataSourceSettingsModelBase : IDataSourceSettingsModel {
		/// <summary>
		/// Shared empty result, so Fields never returns null.
		/// </summary>
		static readonly string[] NoFields = new string[0];
		readonly IDataSourceInfo info;
		/// <summary>
		/// Property name mapped to its rules in registration order. A rule returns null or empty
		/// when satisfied. Registering a second rule for the same name keeps both.
		/// </summary>
		readonly Dictionary<string, List<Func<string>>> rules = new Dictionary<string, List<Func<string>>>();
		IDataProcessingMode processingModeCore;
		/// <summary>
		/// Set directly in the constructor, so building a model raises no PropertyChanged and does
		/// not call OnSelectedElementChanged.
		/// </summary>
		IDataSourceElementInfo selectedElementCore;

		protected DataSourceSettingsModelBase(IDataSourceInfo info)
			: this(info, null) {
		}
		/// <summary>
		/// Order matters: info must be stored before Elements is read, and the selection must exist
		/// before the rules are registered. RegisterValidationRules is virtual and runs here, so an
		/// override executes before the derived constructor's body.
		/// </summary>
		protected DataSourceSettingsModelBase(IDataSourceInfo info, IDataProcessingMode processingMode) {
			this.info = info;
			this.processingModeCore = processingMode;
			// With no elements this is null, so the default rule reports a message until something
			// is selected.
			this.selectedElementCore = Elements.FirstOrDefault();
			RegisterValidationRules();
		}
		protected abstract Type GetKey();
		/// <summary>
		/// Evaluated on each read; for ServerModeSettingsModel it is
		/// typeof(IServerModeSettingsModel).
		/// </summary>
		public Type Key { get { return GetKey(); } }
		public IDataSourceInfo Info { get { return info; } }
		public IDataProcessingMode ProcessingMode {
			get { return processingModeCore; }
			set { SetProperty(ref processingModeCore, value, "ProcessingMode"); }
		}
		public IEnumerable<IDataSourceElementInfo> Elements {
			// A null info, or an info whose Elements is null, yields an empty sequence instead of
			// throwing.
			get { return info != null && info.Elements != null ? info.Elements : Enumerable.Empty<IDataSourceElementInfo>(); }
		}
		public IDataSourceElementInfo SelectedElement {
			get { return selectedElementCore; }
			set { SetProperty(ref selectedElementCore, value, "SelectedElement", OnSelectedElementChanged); }
		}
		/// <summary>
		/// Runs as SetProperty's callback, so "Fields" is raised after "SelectedElement".
		/// </summary>
		protected virtual void OnSelectedElementChanged() {
			RaisePropertyChanged("Fields");
		}
		public IEnumerable<string> Fields {
			// A null from GetFields is also mapped to NoFields.
			get { return SelectedElement != null ? (GetFields(SelectedElement) ?? NoFields) : NoFields; }
		}
		protected virtual IEnumerable<string> GetFields(IDataSourceElementInfo info) {
			return info.Fields;
		}
		#region Validation
		/// <summary>
		/// By default a model is complete once an element is selected.
		/// </summary>
		protected virtual void RegisterValidationRules() {
			RegisterElementTypeValidationRule();
		}
		protected void RegisterElementTypeValidationRule() {
			// Same check as the next method, with a different message; a subclass registers
			// whichever fits.
			RegisterValidationRule("SelectedElement", () => SelectedElement == null ? "Select the table or collection to bind to." : null);
		}
		protected void RegisterObjectTypeValidationRule() {
			RegisterValidationRule("SelectedElement", () => SelectedElement == null ? "Select the type of the objects to load." : null);
		}
		protected void RegisterValidationRule(string propertyName, Func<string> rule) {
			List<Func<string>> list;
			// The list for a name is created on its first rule.
			if(!rules.TryGetValue(propertyName, out list))
				rules.Add(propertyName, list = new List<Func<string>>());
			list.Add(rule);
		}
		public string this[string columnName] {
			get {
				List<Func<string>> list;
				// A name with no rules yields an empty string, meaning no error for that property.
				if(!rules.TryGetValue(columnName, out list)) return string.Empty;
				// Rules run lazily in order and stop at the first message. For example, with rules
				// returning null, "A" and "B", the result is "A" and the third rule is never
				// called.
				return list.Select(r => r()).FirstOrDefault(e => !string.IsNullOrEmpty(e)) ?? string.Empty;
			}
		}
		public string Error {
			// Runs every registered name through the indexer and returns the first non-empty
			// message, or an empty string when all pass.
			get { return rules.Keys.Select(k => this[k]).FirstOrDefault(e => !string.IsNullOrEmpty(e)) ?? string.Empty; }
		}
		/// <summary>
		/// Read by DataAccessConfigurationService.Configure and by the window's CanFinish.
		/// </summary>
		public bool IsValid { get { return string.IsNullOrEmpty(Error); } }
		#endregion
		#region INotifyPropertyChanged
		public event PropertyChangedEventHandler PropertyChanged;
		protected bool SetProperty<T>(ref T storage, T value, string propertyName) {
			return SetProperty(ref storage, value, propertyName, null);
		}
		/// <summary>
		/// Stores the value and raises PropertyChanged, then calls changedCallback; an equal value changes nothing.
		/// </summary>
		protected bool SetProperty<T>(ref T storage, T value, string propertyName, Action changedCallback) {
			// Uses the type's default comparer. An equal value stores nothing, raises nothing,
			// skips the callback and returns false.
			if(EqualityComparer<T>.Default.Equals(storage, value)) return false;
			storage = value;
			RaisePropertyChanged(propertyName);
			// The callback runs after the notification, so its own events follow the property's.
			if(changedCallback != null) changedCallback();
			return true;
		}
		protected void RaisePropertyChanged(string propertyName) {
			// Copied to a local so a handler removed between the check and the call cannot leave a
			// null delegate.
			var handler = PropertyChanged;
			if(handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
		}
		#endregion
	}

	/// <summary>
	/// Adds the default sorting of the rows: a field of the selected element and a direction.
	/// </summary>
	abstract class DefaultSortingSettingsModel : DataSourceSettingsModelBase, IDefaultSortingSettingsModel {
		string sortFieldCore;
		ListSortDirection sortDirectionCore;
		protected DefaultSortingSettingsModel(IDataSourceInfo info)
			: base(info) {
		}
		protected DefaultSortingSettingsModel(IDataSourceInfo info, IDataProcessingMode processingMode)
			: base(info, processingMode) {
		}
		/// <summary>
		/// True only while SortField names a field of the current element. With Fields
		/// ["Id","Name"] and SortField "Name" it is true; with SortField "Price" it is false.
		/// </summary>
		public bool IsDefaultSortingAvailable { get { return !string.IsNullOrEmpty(SortField) && Fields.Contains(SortField); } }
		public string SortField {
			get { return sortFieldCore; }
			// The availability depends on SortField, so it is announced after each change.
			set { SetProperty(ref sortFieldCore, value, "SortField", () => RaisePropertyChanged("IsDefaultSortingAvailable")); }
		}
		public ListSortDirection SortDirection {
			get { return sortDirectionCore; }
			set { SetProperty(ref sortDirectionCore, value, "SortDirection"); }
		}
		/// <summary>
		/// A sort field that the newly selected element lacks is dropped.
		/// </summary>
		protected override void OnSelectedElementChanged() {
			// Base first, so "Fields" goes out before the sort field is cleared.
			base.OnSelectedElementChanged();
			// Setting null raises SortField and IsDefaultSortingAvailable through the setter.
			if(SortField != null && !Fields.Contains(SortField))
				SortField = null;
		}
	}

	/// <summary>
	/// Models whose rows are shown through a collection view that may follow the current item.
	/// </summary>
	abstract class CollectionSettingsModelBase : DataSourceSettingsModelBase {
		/// <summary>
		/// Starts true.
		/// </summary>
		bool isSynchronizedWithCurrentItemCore = true;
		protected CollectionSettingsModelBase(IDataSourceInfo info)
			: base(info) {
		}
		public bool IsSynchronizedWithCurrentItem {
			get { return isSynchronizedWithCurrentItemCore; }
			set { SetProperty(ref isSynchronizedWithCurrentItemCore, value, "IsSynchronizedWithCurrentItem"); }
		}
	}

	class ServerModeSettingsModel : ServerModeSettingsModelBase, IServerModeSettingsModel {
		string keyExpressionCore;
		public ServerModeSettingsModel(IDataSourceInfo info)
			: base(info) {
		}
		public string KeyExpression {
			get { return keyExpressionCore; }
			set { SetProperty(ref keyExpressionCore, value, "KeyExpression"); }
		}
		/// <summary>
		/// This value is what Key returns for this model.
		/// </summary>
		protected override Type GetKey() {
			return typeof(IServerModeSettingsModel);
		}
	}
}
