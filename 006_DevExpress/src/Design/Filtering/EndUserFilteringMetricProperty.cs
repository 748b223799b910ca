/*
 * Represents one named property of a filtering metric in the designer model, and attaches to it an
 * editor description chosen from the metric's attributes. The constructor compares the metric's
 * open generic attribute interface with four known definitions and builds an
 * EndUserFilteringMetricEditorType with the matching code name. EditorType stays null when none
 * matches.
 */
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering
{
    internal class EndUserFilteringMetricProperty : LocalizableEndUserFilteringObject<MetricPropertyCodeName>, IFilteringModelMetricProperty
    {
        public EndUserFilteringMetricProperty(MetricPropertyCodeName codeName, IEndUserFilteringMetric metric)
            : base(codeName)
        {
            Metric = metric;
            // A range definition is split by IsNumericRange into Range or DateTimeRange; if the
            // attributes don't cast to IRangeMetricAttributes the constructor returns early and
            // EditorType stays null.
            if (metric.AttributesTypeDefinition == typeof(IRangeMetricAttributes<>))
            {
                var rangeMetricAttributes = metric.Attributes as IRangeMetricAttributes;
                if (rangeMetricAttributes == null)
                    return;
                if (rangeMetricAttributes.IsNumericRange)
                {
                    EditorType = new EndUserFilteringMetricEditorType(MetricEditorTypeCodeName.Range, metric.Attributes);
                }
                else
                {
                    EditorType = new EndUserFilteringMetricEditorType(MetricEditorTypeCodeName.DateTimeRange, metric.Attributes);
                }
            }
            if (metric.AttributesTypeDefinition == typeof(ILookupMetricAttributes<>))
            {
                EditorType = new EndUserFilteringMetricEditorType(MetricEditorTypeCodeName.Lookup, metric.Attributes);
            }
            // The generic choice definition maps to the BooleanChoice code name.
            if (metric.AttributesTypeDefinition == typeof(IChoiceMetricAttributes<>))
            {
                EditorType = new EndUserFilteringMetricEditorType(MetricEditorTypeCodeName.BooleanChoice, metric.Attributes);
            }
            if (metric.AttributesTypeDefinition == typeof(IEnumChoiceMetricAttributes<>))
            {
                EditorType = new EndUserFilteringMetricEditorType(MetricEditorTypeCodeName.EnumChoice, metric.Attributes);
            }
        }

        public virtual bool ShowName
        {
            get
            {
                // GetCodeName is an explicit interface member, hence the cast; only the EditorType
                // property hides its name.
                if (((ILocalizableEUFObject<MetricPropertyCodeName>)this).GetCodeName() == MetricPropertyCodeName.EditorType)
                    return false;
                return true;
            }
        }

        public IEndUserFilteringMetric Metric { get; private set; }

        public IFilteringModelMetricEditorType EditorType { get; protected set; }

        protected override int GetHash(MetricPropertyCodeName codeName)
        {
            return (int) codeName;
        }

        /// <summary>
        /// False for this class; subclasses may override it.
        /// </summary>
        public virtual bool IsEditable
        {
            get { return false; }
        }
    }
}
