/*
 * Exposes a custom metric's Path as an editable string property of the designer. Its starting
 * value is read from the metric, and its defaults, empty string and null, come from the string
 * base class.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringCustomMetricPathProperty
    class EditableEndUserFilteringCustomMetricPathProperty : EditableEndUserFilteringStringProperty {
        public EditableEndUserFilteringCustomMetricPathProperty(IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(MetricPropertyCodeName.Path, customAttributes, metric, metricPropertyCallback) {
        }

        protected override string GetInitialValue() {
            return Metric.Path;
        }
    }
    #endregion
}
