/*
 * Base for the string-valued metric properties: it fixes the string defaults and passes the code
 * name on to the generic metric property, reordering the arguments to the base constructor's
 * order.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.Filtering {
    #region EditableEndUserFilteringStringProperty
    abstract class EditableEndUserFilteringStringProperty : EditableEndUserFilteringMetricProperty<string> {
        public EditableEndUserFilteringStringProperty(MetricPropertyCodeName propertyCodeName, IList<Attribute> customAttributes, Utils.Filtering.Internal.IEndUserFilteringMetric metric, Action<EndUserFilteringMetricProperty, Attribute[]> metricPropertyCallback)
            : base(customAttributes, propertyCodeName, metric, metricPropertyCallback) {
        }
        protected override string[] GetDefaultValues() {
            // Both blank forms, empty and null, are in the default list, while the single default
            // value is null.
            return new string[] { string.Empty, null };
        }
        protected override string GetDefaultValue() {
            return null;
        }
    }
    #endregion
}
