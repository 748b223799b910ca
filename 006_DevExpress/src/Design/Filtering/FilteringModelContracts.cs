/*
 * Declares the filtering-model configurator's contracts: metric properties and their editor types,
 * the localized texts they show, and the services and context the configurator works through.
 * EditableEndUserFilteringMetricProperty<T> is the shared base of editable properties. It reads
 * its value from the metric lazily, once, and on each change hands the metric's custom-attribute
 * list to a callback. GetAttribute keeps one attribute per type in that list. The localizer
 * supplies a default English text for every string id and creates its active localizer on the
 * first request. The service interfaces split the work into finding the model type, building
 * per-metric attribute collections, and configuring the component from the edited context.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Utils.Filtering.Internal;
using DevExpress.Utils.Localization;

namespace DevExpress.Design.Filtering {
	/// <summary>
	/// Each code name has a Name and a Description id in
	/// FilteringModelConfiguratorLocalizerStringId.
	/// </summary>
	public enum MetricPropertyCodeName { Path, Type, Caption, Description, Visibility, EditorType }

	/// <summary>
	/// The struct constraint lets the code-name enums serve as TCodeName.
	/// </summary>
	public interface ILocalizableEUFObject<TCodeName> where TCodeName : struct {
		string Name { get; }
		string Description { get; }
		TCodeName GetCodeName();
	}
	/// <summary>
	/// The editor a metric's filter uses: the one set and the ones it may take.
	/// </summary>
	public interface IFilteringModelMetricEditorType : ILocalizableEUFObject<MetricEditorTypeCodeName> {
		/// <summary>
		/// The editor currently chosen; PossibleValues lists the ones it may take.
		/// </summary>
		object CurrentValue { get; set; }
		IEnumerable PossibleValues { get; }
	}
	/// <summary>
	/// One property of a metric that the configurator shows, editable or not.
	/// </summary>
	public interface IFilteringModelMetricProperty : ILocalizableEUFObject<MetricPropertyCodeName> {
		bool ShowName { get; }
		bool IsEditable { get; }
		IEndUserFilteringMetric Metric { get; }
		IFilteringModelMetricEditorType EditorType { get; }
	}

	/// <summary>
	/// A metric property the user edits: it starts from the metric's own value and writes each change into an
	/// attribute of the metric's custom attributes (creating it once), then hands them to the callback.
	/// </summary>
	abstract class EditableEndUserFilteringMetricProperty<T> : EndUserFilteringMetricProperty {
		/// <summary>
		/// Owned list that GetAttribute adds to and the callback receives. When the caller passes a
		/// list, additions go into that same list.
		/// </summary>
		readonly IList<Attribute> customAttributes;
		readonly Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback;
		/// <summary>
		/// Tells "not read yet" apart from a value equal to default(T).
		/// </summary>
		bool valueLoaded;
		T valueCore;
		protected EditableEndUserFilteringMetricProperty(IList<Attribute> customAttributes, MetricPropertyCodeName codeName, IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
			: base(codeName, metric) {
			// A null list becomes a fresh one, so GetAttribute and the callback always have a
			// list.
			this.customAttributes = customAttributes ?? new List<Attribute>();
			this.metricPropertyCallback = metricPropertyCallback;
		}
		/// <summary>
		/// Called at most once, on the first read of Value before any set.
		/// </summary>
		protected abstract T GetInitialValue();
		protected abstract T[] GetDefaultValues();
		protected abstract T GetDefaultValue();
		public override bool IsEditable { get { return true; } }
		public T Value {
			get {
				// The first read loads the metric's value; later reads return the stored one.
				if(!valueLoaded) {
					valueCore = GetInitialValue();
					valueLoaded = true;
				}
				return valueCore;
			}
			set {
				// An equal value is ignored only once a value is loaded. Setting before any read
				// always fires. For example, T = bool, never read, set to false: the callback runs
				// and GetInitialValue is never called.
				if(valueLoaded && EqualityComparer<T>.Default.Equals(valueCore, value)) return;
				valueCore = value;
				valueLoaded = true;
				// The value is stored first, so the callback sees the new Value.
				OnValueChanged();
			}
		}
		protected virtual void OnValueChanged() {
			// The callback gets a snapshot array; attributes added later do not appear in it.
			if(metricPropertyCallback != null)
				metricPropertyCallback(this, customAttributes.ToArray());
		}
		/// <summary>
		/// Returns the first attribute of that type, including subclasses, and creates and adds one
		/// only when none exists. Repeated edits therefore reuse one attribute instead of piling up
		/// duplicates.
		/// </summary>
		protected TAttribute GetAttribute<TAttribute>(Func<TAttribute> create) where TAttribute : Attribute {
			TAttribute attribute = customAttributes.OfType<TAttribute>().FirstOrDefault();
			if(attribute == null) {
				attribute = create();
				customAttributes.Add(attribute);
			}
			return attribute;
		}
	}

	/// <summary>
	/// Ids of the configurator's texts: a code name, its kind and Name or Description.
	/// </summary>
	public enum FilteringModelConfiguratorLocalizerStringId {
		/// <summary>
		/// The ids come in Name and Description pairs, one pair for each metric property code name
		/// and each editor type.
		/// </summary>
		PathMetricPropertyName, PathMetricPropertyDescription, TypeMetricPropertyName, TypeMetricPropertyDescription,
		CaptionMetricPropertyName, CaptionMetricPropertyDescription, DescriptionMetricPropertyName, DescriptionMetricPropertyDescription,
		VisibilityMetricPropertyName, VisibilityMetricPropertyDescription, EditorTypeMetricPropertyName, EditorTypeMetricPropertyDescription,
		RangeMetricEditorTypeName, RangeMetricEditorTypeDescription, DateTimeRangeMetricEditorTypeName, DateTimeRangeMetricEditorTypeDescription,
		LookupMetricEditorTypeName, LookupMetricEditorTypeDescription, BooleanChoiceMetricEditorTypeName, BooleanChoiceMetricEditorTypeDescription,
		EnumChoiceMetricEditorTypeName, EnumChoiceMetricEditorTypeDescription
	}
	public class FilteringModelConfiguratorLocalizer : XtraLocalizer<FilteringModelConfiguratorLocalizerStringId> {
		public static string GetString(FilteringModelConfiguratorLocalizerStringId id) {
			// The ResX localizer is created on the first call and reused as Active afterwards.
			return (Active ?? (Active = new FilteringModelConfiguratorResXLocalizer())).GetLocalizedString(id);
		}
		/// <summary>
		/// Default texts, one per id, used for lookups that resolve to this table.
		/// </summary>
		protected override void PopulateStringTable() {
			AddString(FilteringModelConfiguratorLocalizerStringId.PathMetricPropertyName, "Path");
			AddString(FilteringModelConfiguratorLocalizerStringId.PathMetricPropertyDescription, "The model property (or dotted path) the filter works on.");
			AddString(FilteringModelConfiguratorLocalizerStringId.TypeMetricPropertyName, "Type");
			AddString(FilteringModelConfiguratorLocalizerStringId.TypeMetricPropertyDescription, "The type of the values the filter compares.");
			AddString(FilteringModelConfiguratorLocalizerStringId.CaptionMetricPropertyName, "Caption");
			AddString(FilteringModelConfiguratorLocalizerStringId.CaptionMetricPropertyDescription, "The text shown above the filter.");
			AddString(FilteringModelConfiguratorLocalizerStringId.DescriptionMetricPropertyName, "Description");
			AddString(FilteringModelConfiguratorLocalizerStringId.DescriptionMetricPropertyDescription, "The hint shown for the filter.");
			AddString(FilteringModelConfiguratorLocalizerStringId.VisibilityMetricPropertyName, "Visible");
			AddString(FilteringModelConfiguratorLocalizerStringId.VisibilityMetricPropertyDescription, "Whether the filter is shown.");
			AddString(FilteringModelConfiguratorLocalizerStringId.EditorTypeMetricPropertyName, "Editor");
			AddString(FilteringModelConfiguratorLocalizerStringId.EditorTypeMetricPropertyDescription, "The editor the filter uses.");
			AddString(FilteringModelConfiguratorLocalizerStringId.RangeMetricEditorTypeName, "Range");
			AddString(FilteringModelConfiguratorLocalizerStringId.RangeMetricEditorTypeDescription, "A numeric range between a minimum and a maximum.");
			AddString(FilteringModelConfiguratorLocalizerStringId.DateTimeRangeMetricEditorTypeName, "Date Range");
			AddString(FilteringModelConfiguratorLocalizerStringId.DateTimeRangeMetricEditorTypeDescription, "A range of dates.");
			AddString(FilteringModelConfiguratorLocalizerStringId.LookupMetricEditorTypeName, "Lookup");
			AddString(FilteringModelConfiguratorLocalizerStringId.LookupMetricEditorTypeDescription, "A choice among the values the data holds.");
			AddString(FilteringModelConfiguratorLocalizerStringId.BooleanChoiceMetricEditorTypeName, "Yes/No");
			AddString(FilteringModelConfiguratorLocalizerStringId.BooleanChoiceMetricEditorTypeDescription, "A choice between true and false.");
			AddString(FilteringModelConfiguratorLocalizerStringId.EnumChoiceMetricEditorTypeName, "Enumeration");
			AddString(FilteringModelConfiguratorLocalizerStringId.EnumChoiceMetricEditorTypeDescription, "A choice among the values of an enumeration.");
		}
	}
}

namespace DevExpress.Design.Filtering.Services {
	using DevExpress.Design.DataAccess.Win;
	using DevExpress.Design.UI;
	using DevExpress.Utils.Filtering;

	public interface IFilteringModelMetadata {
		/// <summary>
		/// Selects the platform whose services are resolved for the configurator.
		/// </summary>
		PlatformCodeName Platform { get; }
		/// <summary>
		/// Name of the component property that holds the metrics' custom attributes.
		/// </summary>
		string CustomAttributesProperty { get; }
	}
	/// <summary>
	/// What the configurator edits: the component, its model type and the custom attributes of its metrics.
	/// </summary>
	public interface IFilteringModelConfiguratorContext {
		object Component { get; }
		IFilteringModelMetadata Metadata { get; }
		ITypeInfo ModelType { get; set; }
		/// <summary>
		/// The attribute collections the configurator edits, one per metric.
		/// </summary>
		IEnumerable<IEndUserFilteringMetricAttributes> CustomAttributes { get; set; }
		IEndUserFilteringMetricAttributesFactory MetricAttributesFactory { get; }
	}
	public interface IFilteringModelMetricAttributesCollectionFactory {
		/// <summary>
		/// Builds the attribute collections from the context, for example from its ModelType and
		/// its component.
		/// </summary>
		IEnumerable<IEndUserFilteringMetricAttributes> Create(IFilteringModelConfiguratorContext context);
	}
	public interface IFilteringModelPropertiesSerializer {
		void Serialize(IServiceProvider serviceProvider, IFilteringModelConfiguratorContext configuratorContext);
	}
	public interface IFilteringModelConfigurationService {
		/// <summary>
		/// One overload also takes the data source component and a service container; the other
		/// works from a service provider alone.
		/// </summary>
		void Configure(object dataSourceComponent, IServiceContainer serviceContainer, IFilteringModelConfiguratorContext configuratorContext);
		void Configure(IServiceProvider serviceProvider, IFilteringModelConfiguratorContext configuratorContext);
	}
}

namespace DevExpress.Design.Filtering.Services.Win {
	using DevExpress.Utils.Filtering;

	public interface IFilteringModelTypeConfigurationService {
		/// <summary>
		/// The model type of the component, or whatever the implementation returns when it cannot
		/// find one.
		/// </summary>
		ITypeInfo GetModelTypeInfo(object component);
	}
}
