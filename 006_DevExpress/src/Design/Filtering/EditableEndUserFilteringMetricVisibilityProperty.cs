/*
 * Makes a metric's visibility editable as a boolean. The value starts from the metric's IsVisible
 * flag, each change is written to DisplayAttribute.AutoGenerateFilter, and true is the only
 * default.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringMetricVisibilityProperty
    class EditableEndUserFilteringMetricVisibilityProperty : EditableEndUserFilteringMetricProperty<bool> {
        public EditableEndUserFilteringMetricVisibilityProperty(IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(customAttributes, MetricPropertyCodeName.Visibility, metric, metricPropertyCallback)
        { }

        protected override bool GetInitialValue() {
            return Metric.IsVisible;
        }

        protected override void OnValueChanged() {
            // Visibility is stored as AutoGenerateFilter, so hiding a metric leaves a
            // DisplayAttribute with AutoGenerateFilter = false. It is set before the base handler
            // so that handler sees the updated attribute.
            GetAttribute<DisplayAttribute>(() => new DisplayAttribute()).AutoGenerateFilter = Value;
            base.OnValueChanged();
        }

        /// <summary>
        /// Only true is listed as a default value, matching the single default returned below.
        /// </summary>
        protected override bool[] GetDefaultValues() {
            return new bool[] { true };
        }

        /// <summary>
        /// A metric with no edits is therefore expected to be visible.
        /// </summary>
        protected override bool GetDefaultValue() {
            return true;
        }
    }
    #endregion
}
