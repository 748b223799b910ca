/*
 * Builds metric attribute sets from the custom metric expressions stored on the designed
 * component. It reads the property named by the metadata through TypeDescriptor. For each
 * CustomMetricsAttributeExpression, it asks the context's factory to create an entry from the
 * path, the type and the unwrapped attributes, and anything missing yields an empty result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.Design.Filtering.UI;
using DevExpress.Utils.Filtering;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering.Services {
    sealed class FilteringModelMetricAttributesCollectionFactory : IFilteringModelMetricAttributesCollectionFactory {
        static readonly IEndUserFilteringMetricAttributes[] EmptyAttributesCollection = new Utils.Filtering.Internal.IEndUserFilteringMetricAttributes[0];
        static readonly Attribute[] EmptyAttributes = new Attribute[0];
        
        public IEnumerable<IEndUserFilteringMetricAttributes> Create(IFilteringModelConfiguratorContext context) {
            // The Select is lazy: the factory runs when the sequence is enumerated, not here. A
            // value of another type is treated the same as no value.
            var expressions = GetValue(context.Component, context.Metadata.CustomAttributesProperty) as IEnumerable<CustomMetricsAttributeExpression>;
            if(expressions != null)
                return expressions.Select(e => context.MetricAttributesFactory.Create(e.Path, e.Type, GetAttributes(e)));
            return EmptyAttributesCollection;
        }

        /// <summary>
        /// An expression with no attributes gets the shared empty array rather than null.
        /// </summary>
        static Attribute[] GetAttributes(CustomMetricsAttributeExpression expression) {
            if(expression.Attributes != null)
                return expression.Attributes.Select(a => a.Attribute).ToArray();
            return EmptyAttributes;
        }
        
        /// <summary>
        /// TypeDescriptor also sees properties supplied by type descriptors, not only CLR ones. A
        /// null component, an empty name or an unknown property all give null.
        /// </summary>
        static object GetValue(object component, string property) {
            if(component == null || string.IsNullOrEmpty(property))
                return null;
            var descriptor = TypeDescriptor.GetProperties(component)[property];
            if(descriptor == null)
                return null;
            return descriptor.GetValue(component);
        }
    }
}
