/*
 * Makes a metric's Caption editable. The value starts from the metric's caption, and each edit is
 * mirrored into the Name of the DisplayAttribute obtained through GetAttribute.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringMetricCaptionProperty
    class EditableEndUserFilteringMetricCaptionProperty : EditableEndUserFilteringStringProperty {
        public EditableEndUserFilteringMetricCaptionProperty(IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(MetricPropertyCodeName.Caption, customAttributes, metric, metricPropertyCallback)
        { }

        protected override string GetInitialValue() {
            return Metric.Caption;
        }

        protected override void OnValueChanged() {
            // The DisplayAttribute is updated before the base handler runs, so base change
            // handling sees the new Name. The lambda gives GetAttribute a way to create a
            // DisplayAttribute.
            GetAttribute<DisplayAttribute>(() => new DisplayAttribute()).Name = Value;
            base.OnValueChanged();
        }
    }
    #endregion
}
