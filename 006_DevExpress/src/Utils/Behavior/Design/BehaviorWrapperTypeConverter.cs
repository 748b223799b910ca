/*
 * Wrapper types and converters that present one behavior's settings in the property grid.
 * BehaviorWrapper pairs a behavior type, its BehaviorProperties and a target component, along with
 * the manager and the owning collection editor. BehaviorWrapperWithEvents also exposes the name of
 * its events storage and routes event descriptors to that storage. BehaviorWrapperTypeConverter
 * flattens a wrapper into the properties of its Properties, plus Target and EventsStorageName.
 * BehaviorWrapperTargetTypeConverter maps targets to site names and offers a drop-down of
 * components that support the type and do not already have it in the editor's list.
 */
using System;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Collections.Generic;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Behaviors.DesignTime;
using System.Reflection;
using System.Linq;
using System.Collections;
using DevExpress.Utils.Serializing.Helpers;
using System.Globalization;

namespace DevExpress.Utils.Behavior.Design {
    [System.ComponentModel.TypeConverter(typeof(BehaviorWrapperTypeConverter))]
    public class BehaviorWrapper : IBehaviorWrapper {
        internal BehaviorManager behaviorManager;
        internal Type behaviorType;
        internal bool createInCollectionEditor;
        /// <summary>
        /// Editor whose InnerEditList the Target drop-down checks to leave out components that are
        /// already used.
        /// </summary>
        internal BehaviorCollectionEditor ownerCollectionEditor;
        /// <summary>
        /// When true, the wrapper converter adds the Target property so the target can be picked in
        /// the grid.
        /// </summary>
        internal bool canChoseComponent;
        public BehaviorWrapper(Type behaviorType, BehaviorProperties properties, IComponent target, bool canChoseComponent, BehaviorManager behaviorManager, bool createInCollectionEditor, BehaviorCollectionEditor ownerCollectionEditor) {
            this.ownerCollectionEditor = ownerCollectionEditor;
            this.createInCollectionEditor = createInCollectionEditor;
            this.behaviorManager = behaviorManager;
            this.canChoseComponent = canChoseComponent;
            this.behaviorType = behaviorType;
            this.propertiesCore = properties;
            Target = target;
        }
        readonly BehaviorProperties propertiesCore;
        public BehaviorProperties Properties { get { return this.propertiesCore; } }
        /// <summary>
        /// Changing Target makes the grid query all properties again, since the property filter
        /// depends on the target.
        /// </summary>
        [System.ComponentModel.TypeConverter(typeof(BehaviorWrapperTargetTypeConverter))]
        [RefreshProperties(System.ComponentModel.RefreshProperties.All)]
        public IComponent Target { get; set; }
    }
    public class BehaviorWrapperWithEvents : BehaviorWrapper, ICustomTypeDescriptor {
        public BehaviorWrapperWithEvents(Type behaviorType, BehaviorPropertiesWithEvents properties, IComponent target, bool canChoseComponent, BehaviorManager behaviorManager, bool createInCollectionEditor, BehaviorCollectionEditor ownerCollectionEditor) : base(behaviorType, properties, target, canChoseComponent, behaviorManager, createInCollectionEditor, ownerCollectionEditor) { }
        public new IBehaviorPropertiesWithEvents Properties { get { return base.Properties as IBehaviorPropertiesWithEvents; } }
        /// <summary>
        /// Reads and renames the site of the events storage; the storage must be sited, as both
        /// collection-editor paths ensure.
        /// </summary>
        [Category("Name")]
        public string EventsStorageName {
            get { return Properties.GetEventsStorage().Site.Name; }
            set { Properties.GetEventsStorage().Site.Name = value; }
        }
        #region ICustomTypeDescriptor Members
        /// <summary>
        /// Most members describe the wrapper itself, passing noCustomTypeDesc true to avoid
        /// re-entering this implementation; the event members and the default event describe the
        /// events storage instead.
        /// </summary>
        string ICustomTypeDescriptor.GetClassName() {
            return TypeDescriptor.GetClassName(this, true);
        }

        string ICustomTypeDescriptor.GetComponentName() {
            return TypeDescriptor.GetComponentName(this, true);
        }

        TypeConverter ICustomTypeDescriptor.GetConverter() {
            return TypeDescriptor.GetConverter(this, true);
        }

        EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() {
            return TypeDescriptor.GetDefaultEvent(Properties.GetEventsStorage(), true);
        }

        PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() {
            return TypeDescriptor.GetDefaultProperty(this, true);
        }

        object ICustomTypeDescriptor.GetEditor(Type editorBaseType) {
            return TypeDescriptor.GetEditor(this, editorBaseType, true);
        }

        EventDescriptorCollection ICustomTypeDescriptor.GetEvents() {
            return TypeDescriptor.GetEvents(Properties.GetEventsStorage(), true);
        }

        EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) {
            return TypeDescriptor.GetEvents(Properties.GetEventsStorage(), attributes, true);
        }

        object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) {
            // Event descriptors, recognised by type name, and a null descriptor resolve to the
            // storage, so handler assignments land on it; all other properties belong to the
            // wrapper.
            if(pd == null || pd.GetType().Name == "EventPropertyDescriptor") return Properties.GetEventsStorage();
            return this;
        }

        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes) {
            return TypeDescriptor.GetProperties(this, attributes, true);
        }

        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() {
            return TypeDescriptor.GetProperties(this, true);
        }

        AttributeCollection ICustomTypeDescriptor.GetAttributes() {
            return TypeDescriptor.GetAttributes(this, true);
        }
        #endregion
    }
    public class BehaviorWrapperTypeConverter : System.ComponentModel.ExpandableObjectConverter {
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
            BehaviorWrapper wrapper = value as BehaviorWrapper;
            // Non-wrapper values throw even when the target type is string.
            if(wrapper == null) throw new NotSupportedException();
            if(destinationType == typeof(string)) {
                TypeConverter converter = TypeDescriptor.GetConverter(wrapper.Properties);
                // The text is whatever the Properties' own converter produces.
                return converter.ConvertTo(context, culture, wrapper.Properties, destinationType);
            }
            throw new NotSupportedException();
        }

        /// <summary>
        /// Result order: the browsable properties of Properties, each bound through
        /// BehaviorPropertiesPropertyDescriptor; then Target when choosing is allowed; then
        /// EventsStorageName for wrappers with events.
        /// </summary>
        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
            BehaviorWrapper wrapper = value as BehaviorWrapper;
            if(wrapper == null) return base.GetProperties(context, value, attributes);
            PropertyDescriptorCollection descrCollection = TypeDescriptor.GetProperties(wrapper.Properties);
            PropertyDescriptorCollection ds = new PropertyDescriptorCollection(null);
            // A target that does not implement the filter shows every browsable property.
            IBehaviorPropertiesFilter filter = wrapper.Target as IBehaviorPropertiesFilter;
            foreach(PropertyDescriptor descr in descrCollection) {
                if(descr.IsBrowsable) {
                    if(filter == null || filter.ShowProperty(wrapper.Properties, descr.Name))
                        ds.Add(new BehaviorPropertiesPropertyDescriptor(wrapper.Properties, descr));
                }
            }
            if(wrapper.canChoseComponent) {
                PropertyDescriptorCollection wrapperDescrCollection = TypeDescriptor.GetProperties(wrapper);
                ds.Add(wrapperDescrCollection.Find("Target", false));
            }
            AddEventsPropertyDescriptor(value, ds);
            return ds;
        }

        static void AddEventsPropertyDescriptor(object value, PropertyDescriptorCollection result) {
            BehaviorWrapperWithEvents wrapper = value as BehaviorWrapperWithEvents;
            if(wrapper == null) return;
            PropertyDescriptorCollection wrapperDescrCollection = TypeDescriptor.GetProperties(wrapper);
            result.Add(wrapperDescrCollection.Find("EventsStorageName", false));
        }
    }
    public class BehaviorWrapperTargetTypeConverter : TypeConverter {
        BehaviorWrapper GetBehaviorWrapper(ITypeDescriptorContext context) {
            if(context == null) return null;
            return context.Instance as BehaviorWrapper;
        }
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) {
            return true;
        }
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
            return true;
        }
        public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value) {
            // "None" and null mean no target. Other strings are matched against site names in the
            // host container, and anything the base cannot convert becomes null, because its
            // exception is caught.
            if(value == null) return null;
            if(context != null && value is string) {
                string name = value.ToString();
                if(name == "None") return null;
                IDesignerHost host = context.GetService(typeof(IDesignerHost)) as IDesignerHost;
                if(host == null || host.Container == null) return null;
                foreach(IComponent component in host.Container.Components) {
                    if(component.Site != null && component.Site.Name == name) {
                        return component;
                    }
                }
            }
            try {
                return base.ConvertFrom(context, culture, value);
            } catch { return null; }
        }
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
            // Null shows as "None" and a sited component as its site name; other values fall to
            // the base, and a failure there gives null.
            if(destinationType.Equals(typeof(string))) {
                if(value == null) return "None";
                IComponent component = value as IComponent;
                if(component != null && component.Site != null)
                    return component.Site.Name;
            }
            try {
                return base.ConvertTo(context, culture, value, destinationType);
            } catch { return null; }
        }
        public override System.ComponentModel.TypeConverter.StandardValuesCollection GetStandardValues(System.ComponentModel.ITypeDescriptorContext context) {
            BehaviorWrapper wrapper = GetBehaviorWrapper(context);
            var manager = wrapper.behaviorManager;
            List<IComponent> behaviorTargetComponents = GetAvaliableComponentsForWrapper(wrapper.behaviorType, manager, wrapper.ownerCollectionEditor.InnerEditList);
            if(wrapper.Target != null && !behaviorTargetComponents.Contains(wrapper.Target))
                behaviorTargetComponents.Add(wrapper.Target);
            return new StandardValuesCollection(behaviorTargetComponents);
        }
        /// <summary>
        /// Walks the container in order and keeps the components whose available types include
        /// behaviorType and which no wrapper of the same type targets. Wrappers of other types
        /// never block a component: gridA with a wrapper of type X is still offered for type Y.
        /// </summary>
        internal static List<IComponent> GetAvaliableComponentsForWrapper(Type behaviorType, BehaviorManager behaviorManager, List<BehaviorWrapper> listOfWrappers) {
            List<IComponent> behaviorTargetComponents = new List<IComponent>();
            foreach(IComponent component in behaviorManager.Container.Components) {
                IEnumerable<Type> behaviorTypes = behaviorManager.GetAvailableBehaviorTypes(component.GetType());
                if(behaviorTypes.Contains(behaviorType)) {
                    bool isAvailable = true;
                    foreach(var wrapper in listOfWrappers) {
                        if(wrapper.behaviorType != behaviorType) continue;
                        if(wrapper.Target == component) {
                            isAvailable = false;
                            break;
                        }
                    }
                    if(isAvailable) behaviorTargetComponents.Add(component);
                }
            }
            return behaviorTargetComponents;
        }
        public override bool GetStandardValuesSupported(System.ComponentModel.ITypeDescriptorContext context) {
            BehaviorWrapper wrapper = GetBehaviorWrapper(context);
            // The drop-down is offered only when the context instance is a wrapper that has a
            // manager with a container.
            return wrapper != null && wrapper.behaviorManager != null && wrapper.behaviorManager.Container != null;
        }
    }
}
