/*
 * Supports the Windows designer side of filtering model configuration. GetModelTypeInfo wraps the
 * model type of a FilteringUIContext. FilteringModelPropertiesSerializer writes the configurator's
 * model type and custom metric attributes back onto that component inside a designer transaction.
 * Custom attributes are kept only where they differ from those declared on the model property of
 * the same name, and the transaction is committed only when something changed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using DevExpress.Design.Filtering.UI;
using DevExpress.Utils.Filtering;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering.Services.Win {
    sealed class FilteringModelTypeConfigurationService : IFilteringModelTypeConfigurationService {
        public ITypeInfo GetModelTypeInfo(object component) {
            // Returns null both for components that are not FilteringUIContext and for contexts
            // with no ModelType yet.
            var context = component as FilteringUIContext;
            if(context == null || context.ModelType == null)
                return null;
            return new TypeInfo(context.ModelType);
        }
    }

    sealed class FilteringModelPropertiesSerializer : IFilteringModelPropertiesSerializer {
        static readonly Attribute[] EmptyAttributes = new Attribute[0];

        public void Serialize(IServiceProvider serviceProvider, IFilteringModelConfiguratorContext configuratorContext) {
            if(serviceProvider == null)
                return;
            var host = serviceProvider.GetService(typeof(IDesignerHost)) as IDesignerHost;
            if(host == null)
                return;
            var component = configuratorContext.Component as FilteringUIContext;
            if(component == null)
                return;
            DesignerTransaction transaction = null;
            // committed starts true but only matters once a transaction exists. If Assign throws
            // or reports no change, the finally block cancels the transaction.
            bool committed = true;
            try {
                try {
                    transaction = host.CreateTransaction();
                }
                catch(CheckoutException ex) {
                    // A cancelled checkout ends the call quietly with nothing written. Any other
                    // checkout failure propagates, and the finally block then has no transaction
                    // to close.
                    if(ex == CheckoutException.Canceled)
                        return;
                    throw;
                }
                try {
                    committed = Assign(component, configuratorContext);
                }
                catch {
                    // Any exception from Assign is swallowed and turns into a cancel of the
                    // transaction.
                    committed = false;
                }
            }
            finally {
                if(transaction != null) {
                    if(committed)
                        transaction.Commit();
                    else
                        transaction.Cancel();
                }
            }
        }

        bool Assign(FilteringUIContext component, IFilteringModelConfiguratorContext configuratorContext) {
            var modelType = TypeInfo.GetTypeValue(configuratorContext.ModelType);
            // The non-short-circuit | runs both steps, so custom attributes are still written when
            // the model type has already changed. The result is true if either step changed
            // something.
            return AssignModelType(component, modelType) | 
                   AssignCustomMetricAttributes(component, modelType, configuratorContext.CustomAttributes);
        }

        static bool AssignModelType(FilteringUIContext component, Type modelType) {
            if(component.ModelType == modelType)
                return false;
            component.ModelType = modelType;
            return true;
        }
        
        static bool AssignCustomMetricAttributes(FilteringUIContext component, Type modelType, IEnumerable<IEndUserFilteringMetricAttributes> customAttributes) {
            // Skips only when both the new and the existing collections are empty. Otherwise the
            // list is cleared and rebuilt, so even an unchanged non-empty set returns true.
            if((customAttributes == null || !customAttributes.Any()) && component.CustomMetricAttributes.Count == 0)
                return false;
            component.CustomMetricAttributes.Clear();
            foreach(var metricAttributes in customAttributes ?? Enumerable.Empty<IEndUserFilteringMetricAttributes>()) {
                var defaultAttributes = GetPropertyDefaultAttributes(modelType, metricAttributes.Path);
                component.CustomMetricAttributes.Add(new CustomMetricsAttributeExpression(metricAttributes.Path, metricAttributes.Type, GetActualInfos(metricAttributes, defaultAttributes)));
            }
            return true;
        }

        /// <summary>
        /// Example: a custom DisplayAttribute that Match accepts against the property's own
        /// DisplayAttribute is dropped, and attributes the factory cannot wrap are dropped too.
        /// When none remain, null is returned instead of an empty array.
        /// </summary>
        static IAttributeInfo<Attribute>[] GetActualInfos(IEndUserFilteringMetricAttributes metricCustomAttributes, Attribute[] metricDefaultAttributes) {
            var result = new List<IAttributeInfo<Attribute>>();
            foreach(var attribute in metricCustomAttributes) {
                var defaultAttribute = GetMetricDefaultAttribute(attribute, metricDefaultAttributes);
                var attributeInfo = AttributeInfoFactory.Instance.Create(attribute);
                if (attributeInfo != null && !attributeInfo.Match(defaultAttribute))
                    result.Add(attributeInfo);
            }
            return result.Count != 0 ? result.ToArray() : null;
        }

        enum MetricAction {
            Add,
            Remove
        }

        static Attribute[] GetPropertyDefaultAttributes(Type modelType, string metricPath) {
            if (modelType == null)
                return EmptyAttributes;
            // Type.GetProperty looks up one public property by exact name, so a path naming no
            // such property gives no defaults.
            var property = modelType.GetProperty(metricPath);
            if(property == null)
                return EmptyAttributes;
            return property.GetCustomAttributes(true).OfType<Attribute>().ToArray();
        }

        static Attribute GetMetricDefaultAttribute(Attribute customAttribute, Attribute[] metricDefaultAttributes) {
            if(metricDefaultAttributes == null ||  customAttribute == null) 
                return null;
            // Only an attribute of exactly the same runtime type counts as the default; a subclass
            // or base type does not match.
            return metricDefaultAttributes.FirstOrDefault(a => a.GetType() == customAttribute.GetType());
        }
    }
}
