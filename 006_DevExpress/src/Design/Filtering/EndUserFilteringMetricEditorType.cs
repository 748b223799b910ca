/*
 * Describes which UI editor a filtering metric uses: built from a metric's attribute object, it
 * picks the current editor value and the full list of enum values the designer may offer for it.
 * The constructor hands the attributes to SetProperties, which tests them against each attribute
 * interface in turn. Callers can change CurrentValue afterwards, while PossibleValues stays as set
 * at construction.
 */
using System;
using System.Collections;
using DevExpress.Utils.Filtering;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering
{
    internal class EndUserFilteringMetricEditorType : LocalizableEndUserFilteringObject<MetricEditorTypeCodeName>, IFilteringModelMetricEditorType
    {
        private IMetricAttributes metricAttributes;
        private object currentValue;
        private System.Collections.IEnumerable possibleValues;

        public EndUserFilteringMetricEditorType(MetricEditorTypeCodeName codeName, IMetricAttributes metricAttributes)
            : base(codeName)
        {
            this.metricAttributes = metricAttributes;
            SetProperties(metricAttributes);
        }

        /// <summary>
        /// Starts as the editor type read from the attributes; the setter only replaces the stored
        /// value and does not write it back to the attributes.
        /// </summary>
        public virtual object CurrentValue
        {
            get { return currentValue; }
            set { currentValue = value; }
        }

        public virtual IEnumerable PossibleValues
        {
            get { return possibleValues; }
        }

        /// <summary>
        /// Hashes by the code name's numeric value, so equal code names give equal hashes, matching
        /// the base Equals.
        /// </summary>
        protected override int GetHash(MetricEditorTypeCodeName codeName)
        {
            return (int) codeName;
        }

        private void SetProperties(IMetricAttributes metricAttributes)
        {
            // These are independent ifs, not else-ifs: if the attributes implement several of
            // these interfaces, the last matching block wins. If none match, both fields stay
            // null.
            if (metricAttributes is IRangeMetricAttributes)
            {
                var rangeMetricAttributes = metricAttributes as IRangeMetricAttributes;
                if (rangeMetricAttributes.IsNumericRange)
                {
                    currentValue = rangeMetricAttributes.NumericRangeUIEditorType;
                    possibleValues = Enum.GetValues(typeof (RangeUIEditorType));
                }
                else
                {
                    currentValue = rangeMetricAttributes.DateTimeRangeUIEditorType;
                    possibleValues = Enum.GetValues(typeof (DateTimeRangeUIEditorType));
                }
            }
            if (metricAttributes is ILookupMetricAttributes)
            {
                var lookupMetricAttributes = metricAttributes as ILookupMetricAttributes;
                currentValue = lookupMetricAttributes.EditorType;
                possibleValues = Enum.GetValues(typeof (LookupUIEditorType));
            }
            if (metricAttributes is IBooleanChoiceMetricAttributes)
            {
                var booleanChoiceMetricAttributes = metricAttributes as IBooleanChoiceMetricAttributes;
                currentValue = booleanChoiceMetricAttributes.EditorType;
                possibleValues = Enum.GetValues(typeof (BooleanUIEditorType));
            }
            // Enum-choice editors offer the same LookupUIEditorType values as lookups.
            if (metricAttributes is IEnumChoiceMetricAttributes)
            {
                var enumChoiceMetricAttributes = metricAttributes as IEnumChoiceMetricAttributes;
                currentValue = enumChoiceMetricAttributes.EditorType;
                possibleValues = Enum.GetValues(typeof (LookupUIEditorType));
            }
        }
    }
}
