/*
 * Makes a metric's Description editable. The value starts from the metric's description, and each
 * edit is copied into the Description of the DisplayAttribute obtained through GetAttribute, the
 * same attribute type the caption property writes its Name into.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringMetricDescriptionProperty
    class EditableEndUserFilteringMetricDescriptionProperty : EditableEndUserFilteringStringProperty {
        public EditableEndUserFilteringMetricDescriptionProperty(IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(MetricPropertyCodeName.Description, customAttributes, metric, metricPropertyCallback)
        { }

        protected override string GetInitialValue() {
            return Metric.Description;
        }

        protected override void OnValueChanged() {
            // Set before calling the base so the attribute already carries the new text when base
            // change handling runs.
            GetAttribute<DisplayAttribute>(() => new DisplayAttribute()).Description = Value;
            base.OnValueChanged();
        }
    }
    #endregion
}
