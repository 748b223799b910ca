// Stand-in for DevExpress.Utils.Filtering (the filtering UI's model): the FilteringUIContext component with its model
// type and custom metric attributes, the metric and attribute contracts, and attribute infos that compare attributes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Reflection;

namespace DevExpress.Utils.Filtering
{
    public enum RangeUIEditorType { Default, Range, Text, Spin }
    public enum DateTimeRangeUIEditorType { Default, Range, Picker, Calendar }
    public enum LookupUIEditorType { Default, List, DropDown, TokenBox }
    public enum BooleanUIEditorType { Default, Check, Toggle, List, DropDown }

    // The filtering UI of a model type: the type whose properties become filters and the attributes customising them.
    public class FilteringUIContext : Component
    {
        readonly CustomMetricsAttributeExpressionCollection customMetricAttributes = new CustomMetricsAttributeExpressionCollection();
        [DefaultValue(null), TypeConverter("DevExpress.Utils.MVVM.Design.ModelObjectTypeConverter, DevExpress.Design")]
        public Type ModelType { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public CustomMetricsAttributeExpressionCollection CustomMetricAttributes { get { return customMetricAttributes; } }
    }

    public class CustomMetricsAttributeExpressionCollection : Collection<CustomMetricsAttributeExpression>
    {
    }

    // The attributes given to one metric (a model property or a custom path) of the filtering UI.
    public class CustomMetricsAttributeExpression
    {
        public CustomMetricsAttributeExpression(string path, Type type, IAttributeInfo<Attribute>[] attributes)
        {
            Path = path;
            Type = type;
            Attributes = attributes;
        }
        public string Path { get; private set; }
        public Type Type { get; private set; }
        public IAttributeInfo<Attribute>[] Attributes { get; private set; }
    }

    public interface IAttributeInfo<out TAttribute> where TAttribute : Attribute
    {
        TAttribute Attribute { get; }
        // Whether the attribute says the same as another (null: an attribute that is not there).
        bool Match(Attribute attribute);
    }

    // Infos compare attributes by their public readable properties.
    public sealed class AttributeInfoFactory
    {
        public static readonly AttributeInfoFactory Instance = new AttributeInfoFactory();
        AttributeInfoFactory() { }
        public IAttributeInfo<Attribute> Create(Attribute attribute)
        {
            return attribute == null ? null : new AttributeInfo(attribute);
        }
        sealed class AttributeInfo : IAttributeInfo<Attribute>
        {
            public AttributeInfo(Attribute attribute) { Attribute = attribute; }
            public Attribute Attribute { get; private set; }
            public bool Match(Attribute other)
            {
                if (other == null || other.GetType() != Attribute.GetType()) return false;
                foreach (PropertyInfo property in Attribute.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public))
                {
                    if (!property.CanRead || property.GetIndexParameters().Length > 0 || property.Name == "TypeId") continue;
                    if (!Equals(ReadValue(property, Attribute), ReadValue(property, other))) return false;
                }
                return true;
            }
            static object ReadValue(PropertyInfo property, Attribute attribute)
            {
                try { return property.GetValue(attribute, null); }
                catch (TargetInvocationException) { return null; }
            }
        }
    }

    public interface ITypeInfo
    {
        string Name { get; }
        string FullName { get; }
    }

    public class TypeInfo : ITypeInfo
    {
        public TypeInfo(Type type) { Type = type; }
        public Type Type { get; private set; }
        public string Name { get { return Type.Name; } }
        public string FullName { get { return Type.FullName; } }
        public static Type GetTypeValue(ITypeInfo typeInfo)
        {
            var info = typeInfo as TypeInfo;
            return info != null ? info.Type : null;
        }
        public override string ToString() { return Name; }
    }

    public interface IMetricAttributes { }
    public interface IBaseLookupMetricAttributes : IMetricAttributes
    {
        LookupUIEditorType EditorType { get; }
    }
    public interface ILookupMetricAttributes : IBaseLookupMetricAttributes { }
    public interface IEnumChoiceMetricAttributes : IBaseLookupMetricAttributes { }
    public interface IBooleanChoiceMetricAttributes : IMetricAttributes
    {
        BooleanUIEditorType EditorType { get; }
    }
}

namespace DevExpress.Utils.Filtering.Internal
{
    public enum MetricEditorTypeCodeName { Range, DateTimeRange, Lookup, BooleanChoice, EnumChoice }

    public interface IRangeMetricAttributes : IMetricAttributes
    {
        bool IsNumericRange { get; }
        RangeUIEditorType NumericRangeUIEditorType { get; }
        DateTimeRangeUIEditorType DateTimeRangeUIEditorType { get; }
    }
    public interface IRangeMetricAttributes<T> : IRangeMetricAttributes { }
    public interface ILookupMetricAttributes<T> : ILookupMetricAttributes { }
    public interface IChoiceMetricAttributes<T> : IMetricAttributes { }
    public interface IEnumChoiceMetricAttributes<T> : IEnumChoiceMetricAttributes { }

    public interface IEndUserFilteringElement
    {
        string Path { get; }
        string Caption { get; }
        string Description { get; }
        bool IsVisible { get; }
    }

    // A filter of the filtering UI: the value type it filters, its attributes and their kind (the generic definition of
    // the attributes interface, e.g. IRangeMetricAttributes<>).
    public interface IEndUserFilteringMetric : IEndUserFilteringElement
    {
        Type Type { get; }
        IMetricAttributes Attributes { get; }
        Type AttributesTypeDefinition { get; }
    }

    public interface IEndUserFilteringMetricAttributes : IEnumerable<Attribute>
    {
        string Path { get; }
        Type Type { get; }
    }

    public interface IEndUserFilteringMetricAttributesFactory
    {
        IEndUserFilteringMetricAttributes Create(string path, Type type, Attribute[] attributes);
    }

    public sealed class EndUserFilteringMetricAttributesFactory : IEndUserFilteringMetricAttributesFactory
    {
        public IEndUserFilteringMetricAttributes Create(string path, Type type, Attribute[] attributes)
        {
            return new EndUserFilteringMetricAttributes(path, type, attributes);
        }
        sealed class EndUserFilteringMetricAttributes : IEndUserFilteringMetricAttributes
        {
            readonly Attribute[] attributes;
            public EndUserFilteringMetricAttributes(string path, Type type, Attribute[] attributes)
            {
                Path = path;
                Type = type;
                this.attributes = attributes ?? new Attribute[0];
            }
            public string Path { get; private set; }
            public Type Type { get; private set; }
            public IEnumerator<Attribute> GetEnumerator() { return ((IEnumerable<Attribute>)attributes).GetEnumerator(); }
            IEnumerator IEnumerable.GetEnumerator() { return attributes.GetEnumerator(); }
        }
    }
}
