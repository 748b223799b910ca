/*
 * Exposes a custom metric's Type as an editable property. Its starting value and its single
 * default are both the metric's current Type, so the default follows whatever type the metric
 * already has.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringCustomMetricTypeProperty
    class EditableEndUserFilteringCustomMetricTypeProperty : EditableEndUserFilteringMetricProperty<Type> {
        public EditableEndUserFilteringCustomMetricTypeProperty(IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(customAttributes, MetricPropertyCodeName.Type, metric, metricPropertyCallback) {
        }

        protected override Type GetInitialValue() {
            return Metric.Type;
        }

        /// <summary>
        /// Returns null instead of a list, unlike the string and bool properties, which both supply
        /// a default value list.
        /// </summary>
        protected override Type[] GetDefaultValues() {
            return null;
        }

        protected override Type GetDefaultValue() {
            return Metric.Type;
        }
    }
    #endregion
}
