/*
 * Wraps an object for a property grid so that, when a search filter is set, only properties whose
 * names contain the filter text are exposed. ExtenderFilterObject implements ICustomTypeDescriptor
 * by delegating to TypeDescriptor and filtering the property list. Nested content-serialized
 * properties become ExtenderFilterDescriptor instances whose value is itself a filtering wrapper
 * over the property's value, so the search continues into sub-objects. A level counter passed down
 * the recursion stops filtering beyond depth ten.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq; 
using DevExpress.Utils.Design;
using DevExpress.Utils.Serializing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Design.Internal {
    class ExtenderFilterObject : ICustomTypeDescriptor, IDXObjectWrapper {
        private readonly object sourceObject;
        private readonly string filter;
        private readonly bool useOnlyDefaultDescriptors;
        /// <summary>
        /// When true, every property is kept regardless of its name.
        /// </summary>
        protected internal bool ParentMatchedFilter = false;

        /// <summary>
        /// Components are wrapped as ExtenderFilterComponent; useOnlyDefaultDescriptors is not
        /// passed on to it.
        /// </summary>
        public static ExtenderFilterObject Create(object sourceObject, string filter, bool useOnlyDefaultDescriptors = false) {
            var component = sourceObject as IComponent;
            if(component != null)
                return new ExtenderFilterComponent(component, filter);
            return new ExtenderFilterObject(sourceObject, filter, useOnlyDefaultDescriptors);
        }

        /// <summary>
        /// Case-insensitive substring test on the property name: filter "color" matches BackColor
        /// and ForeColor.
        /// </summary>
        public static bool MatchFilter(PropertyDescriptor descriptor, string filter) {
            return descriptor.Name.IndexOf(filter, 0, StringComparison.InvariantCultureIgnoreCase) >= 0;
        }

        public ExtenderFilterObject(object sourceObject, string filter, bool useOnlyDefaultDescriptors = false) {
            this.sourceObject = sourceObject;
            this.useOnlyDefaultDescriptors = useOnlyDefaultDescriptors;
            // Trimming turns a whitespace-only filter into an empty one, so HasFilter is false and
            // every property is shown unfiltered.
            if(!string.IsNullOrEmpty(filter))
                filter = filter.Trim();
            this.filter = filter;
        }

        protected internal string Filter { get { return filter; } }

        protected bool HasFilter { get { return !string.IsNullOrEmpty(filter); } }

        protected internal object SourceObject { get { return sourceObject; } }

        object IDXObjectWrapper.SourceObject { get { return sourceObject; } }

        public override string ToString() {
            return sourceObject?.ToString() ?? string.Empty;
        }

        /// <summary>
        /// Reports whether filtering at the next depth leaves any property;
        /// ExtenderFilterDescriptor uses it to decide whether a nested property is kept.
        /// </summary>
        public bool HasProperties(Attribute[] attributes, int level = 0) {
            return GetPropertiesCore(attributes, level+1).Count > 0;
        }

        AttributeCollection ICustomTypeDescriptor.GetAttributes() {
            return TypeDescriptor.GetAttributes(sourceObject);
        }
        string ICustomTypeDescriptor.GetClassName() {
            return TypeDescriptor.GetClassName(sourceObject);
        }
        string ICustomTypeDescriptor.GetComponentName() {
            return TypeDescriptor.GetComponentName(sourceObject);
        }
        TypeConverter ICustomTypeDescriptor.GetConverter() {
            return TypeDescriptor.GetConverter(sourceObject);
        }
        EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() {
            return TypeDescriptor.GetDefaultEvent(sourceObject);
        }
        PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() {
            // With a filter, the default property is the first kept one, or null if none survive.
            if(HasFilter) {
                var properties = ((ICustomTypeDescriptor)this).GetProperties();
                if(properties.Count > 0)
                    return properties[0];
                return null;
            }
            return TypeDescriptor.GetDefaultProperty(sourceObject);
        }
        object ICustomTypeDescriptor.GetEditor(Type editorBaseType) {
            return TypeDescriptor.GetEditor(sourceObject, editorBaseType);
        }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents() {
            return TypeDescriptor.GetEvents(sourceObject);
        }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) {
            return TypeDescriptor.GetEvents(sourceObject, attributes);
        }
        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() {
            return GetProperties();
        }
        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes) {
            return GetPropertiesCore(attributes);
        }
        /// <summary>
        /// The filtered result is cached in the properties field on the first call and reused
        /// afterwards, whatever level later calls pass; unfiltered results are not cached.
        /// </summary>
        PropertyDescriptorCollection GetProperties(int level = 0) {
            if(!HasFilter)
                return TypeDescriptor.GetProperties(sourceObject);
            if(properties != null) return properties;
            properties = FilterProperties(TypeDescriptor.GetProperties(sourceObject), null, level);
            return properties;
        }
        PropertyDescriptorCollection GetPropertiesCore(Attribute[] attributes, int level = 0) {
            // Beyond depth ten the unfiltered set is returned, which bounds the recursion into
            // nested objects; at that depth HasProperties is true whenever the object has any
            // property at all.
            if(!HasFilter || level > 10) {
                return TypeDescriptor.GetProperties(sourceObject, attributes);
            }
            // Only the no-attribute request uses the cache; attribute-filtered requests are
            // recomputed each time.
            if(attributes == null || attributes.Length == 0)
                return this.GetProperties(level);
            return FilterProperties(TypeDescriptor.GetProperties(sourceObject, attributes), attributes, level);
        }
        object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) {
            return sourceObject;
        }
        bool MatchFilter(PropertyDescriptor descriptor) {
            return MatchFilter(descriptor, filter);
        }
        PropertyDescriptorCollection properties;
        public virtual PropertyDescriptorCollection FilterProperties(PropertyDescriptorCollection source, Attribute[] attributes, int level = 0) {
            if(!HasFilter) return source;
            var list = new List<PropertyDescriptor>();
            foreach(PropertyDescriptor pd in source) {
                if(IsNestedProperty(pd)) {
                    var wrapper = new ExtenderFilterDescriptor(pd, sourceObject, filter);
                    // A nested property is kept if its sub-object keeps any property, if its own
                    // name matches, or if ParentMatchedFilter is set. Asking the wrapper reads the
                    // property value and builds a nested wrapper one level deeper.
                    if(wrapper.HasProperties(attributes, level+1) || MatchFilter(wrapper) || ParentMatchedFilter) {
                        // useOnlyDefaultDescriptors keeps the original descriptor, so the grid
                        // shows the nested object unfiltered even though the inclusion test used
                        // the filter.
                        list.Add(useOnlyDefaultDescriptors ? pd : wrapper);
                    }
                } else {
                    if(MatchFilter(pd) || ParentMatchedFilter) list.Add(pd);
                }
            }
            return new PropertyDescriptorCollection(list.ToArray());
        }
        /// <summary>
        /// Collections are never treated as nested, even when marked Content; otherwise a property
        /// is nested when either the designer or the Xtra serialization attribute marks its
        /// contents for serialization.
        /// </summary>
        bool IsNestedProperty(PropertyDescriptor pd) {
            var type = pd.PropertyType;
            var interfaces = type.GetInterfaces();
            if(interfaces != null) {
                if(Array.IndexOf(interfaces, typeof(ICollection)) > -1)
                    return false;
            }
            if(pd.SerializationVisibility == DesignerSerializationVisibility.Content) return true;
            var xtraSerializableProperty = pd.Attributes[typeof(XtraSerializableProperty)] as XtraSerializableProperty;
            return xtraSerializableProperty != null && xtraSerializableProperty.Visibility == XtraSerializationVisibility.Content;
        }
    }
    /// <summary>
    /// Stands in for a nested property: metadata, reset, set and serialization calls pass straight
    /// to the source descriptor, but GetValue returns a filtering wrapper around the property's
    /// value.
    /// </summary>
    sealed class ExtenderFilterDescriptor : PropertyDescriptor {
        readonly PropertyDescriptor source;
        readonly object sourceObject;
        readonly string filter;
        ExtenderFilterObject filterObject;

        public ExtenderFilterDescriptor(PropertyDescriptor source, object sourceObject, string filter) : base(source) {
            this.source = source;
            this.sourceObject = sourceObject;
            this.filter = filter;
        }

        public bool HasProperties(Attribute[] attributes, int level = 0) {
            var filterObject = GetFilterObject();
            return filterObject != null && filterObject.HasProperties(attributes, level);
        }
        /// <summary>
        /// Reads the value from the owner given at construction, not from the component passed to
        /// GetValue, and caches the wrapper, so later changes to the property value are not seen by
        /// this descriptor.
        /// </summary>
        ExtenderFilterObject GetFilterObject() {
            if(filterObject != null) return filterObject;
            var pValue = source.GetValue(sourceObject);
            filterObject = ExtenderFilterObject.Create(pValue, filter);
            return filterObject;
        }
        public override Type ComponentType { get { return source.ComponentType; } }
        public override bool IsReadOnly { get { return source.IsReadOnly; } }
        public override Type PropertyType { get { return source.PropertyType; } }
        public override bool CanResetValue(object component) {
            return source.CanResetValue(component);
        }
        public override object GetValue(object component) {
            return GetFilterObject();
        }
        public override void ResetValue(object component) {
            source.ResetValue(component);
        }
        public override void SetValue(object component, object value) {
            source.SetValue(component, value);
        }
        public override bool ShouldSerializeValue(object component) {
            return source.ShouldSerializeValue(component);
        }
    }
}
