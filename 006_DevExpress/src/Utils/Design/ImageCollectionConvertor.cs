/*
 * Replaces one designer component with a new component of another type inside a designer
 * transaction. State is copied through a caller-supplied assign action, and every property
 * elsewhere in the container that pointed at the old component is redirected to the new one.
 * Convert creates the target, adds it to the container, selects it, rewires references, destroys
 * the source and then gives the new component the source's site name. The reference search walks
 * each other component's browsable properties through expandable objects and collections, up to
 * ten levels deep. It records writable properties whose value is the source instance.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Linq;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    class ConvertTo<TSource, TTarget>
        where TSource : Component
        where TTarget : Component, new() {
        readonly IDesignerHost designerHost;
        readonly Action<TSource, TTarget> assignAction;
        ISelectionService selectionSvc;
        public ConvertTo(IDesignerHost designerHost, Action<TSource, TTarget> assignAction) {
            this.designerHost = designerHost;
            this.assignAction = assignAction;
        }
        /// <summary>
        /// Order matters here. References are redirected before DestroyComponent so no component is
        /// left pointing at the removed instance. The source name is captured before destruction
        /// and assigned only afterwards, because two sited components in one container cannot share
        /// a name.
        /// </summary>
        public void Convert(TSource component) {
            var transaction = EditorContextHelper.CreateTransaction(DesignerHost, "FCC8CAD2-6662-4A5F-B5D7-48D4E8161DEA");
            try {
                var newComponent = new TTarget();
                assignAction(component, newComponent);
                DesignerHost.Container.Add(newComponent);
                if(SelectionSvc != null)
                    SelectionSvc.SetSelectedComponents(new object[] { newComponent });
                UpdateReferences(component, newComponent);
                var name = component.Site.Name;
                DesignerHost.DestroyComponent(component);
                newComponent.Site.Name = name;
            } catch { 
                transaction.Cancel(); throw; 
            } finally { 
                transaction.Commit(); 
            }
        }
        /// <summary>
        /// Scans every component in the container except the source and the new one, so neither of
        /// them is rewired.
        /// </summary>
        void UpdateReferences(TSource component, TTarget newComponent) {
            var updated = DesignerHost.Container.Components
                .OfType<IComponent>().Except(component.Yield<IComponent>().Concat(newComponent.Yield<IComponent>()));
            updated.ForEach(x => UpdateReferencesCore(x, component, newComponent));
        }
        void UpdateReferencesCore(object obj, TSource component, TTarget newComponent) {
            var refs = CollectComponentReferenceList(obj, component);
            refs.ForEach(x => x.SetValue(newComponent));
        }
        /// <summary>
        /// The capacity of 128 only pre-sizes the list; it is not a limit on the number of
        /// references.
        /// </summary>
        internal List<ComponentReference> CollectComponentReferenceList(object obj, TSource component) {
            var result = new List<ComponentReference>(128);
            FillComponentReferenceList(result, obj, null, 0, component);
            return result;
        }
        /// <summary>
        /// Depth is capped at 10 levels, which also ends recursion on cyclic object graphs.
        /// ownerObj carries the collection currently being iterated, so an element that exposes
        /// that same collection is not re-entered. A property is descended into before it is
        /// tested, and it can be both descended and recorded.
        /// </summary>
        void FillComponentReferenceList(List<ComponentReference> propList, object obj, object ownerObj, int level, TSource component) {
            if(obj == null || level >= 10) return;
            foreach(PropertyDescriptor pd in TypeDescriptor.GetProperties(obj)) {
                if(PropertyDescriptorExtensions.IsExpandableObject(pd))
                    FillComponentReferenceList(propList, pd.GetValue(obj), null, level + 1, component);

                if(PropertyDescriptorExtensions.IsCollection(pd)) {
                    var col = pd.GetValue(obj) as ICollection;
                    if(col != null && col != ownerObj) col.OfType<object>()
                        .ForEach(x => FillComponentReferenceList(propList, x, col, level + 1, component));

                }
                if(IsComponentReference(pd, obj, component))
                    propList.Add(new ComponentReference(pd, obj));
            }
        }
        /// <summary>
        /// Compares by reference equality, and only for properties whose declared type can hold a
        /// TSource. For example, a property typed Component can match, but one typed string never
        /// does.
        /// </summary>
        bool IsComponentReference(PropertyDescriptor pd, object obj, object expectedValue) {
            if(pd.IsReadOnly || !pd.IsBrowsable) return false;
            return pd.PropertyType.IsAssignableFrom(typeof(TSource))
                && pd.GetValue(obj) == expectedValue;
        }

        /// <summary>
        /// Resolved lazily. A null result is looked up again on the next access, and Convert skips
        /// selection while it stays null.
        /// </summary>
        ISelectionService SelectionSvc {
            get { return selectionSvc ?? (selectionSvc = DesignerHost.GetService<ISelectionService>()); }
        }
        public IDesignerHost DesignerHost {
            get { return designerHost; }
        }
        /// <summary>
        /// Pairs a property descriptor with the object that owns it, so the value can be reassigned
        /// after the search finishes.
        /// </summary>
        [DebuggerDisplay("ComponentReference(Component={Component.GetType().Name})")]
        internal class ComponentReference {
            readonly PropertyDescriptor propertyDescriptor;
            readonly object component;
            public ComponentReference(PropertyDescriptor propertyDescriptor, object component) {
                this.propertyDescriptor = propertyDescriptor;
                this.component = component;
            }
            /// <summary>
            /// Exceptions from the setter are swallowed, so one property that rejects TTarget does
            /// not abort the whole conversion.
            /// </summary>
            public void SetValue(TTarget value) {
                try {
                    PropertyDescriptor.SetValue(this.Component, value);
                } catch { }
            }
            public PropertyDescriptor PropertyDescriptor {
                get { return propertyDescriptor; }
            }
            public object Component {
                get { return component; }
            }
        }
    }
    static class PropertyDescriptorExtensions {
        /// <summary>
        /// Non-browsable properties never count. A property counts when its type implements
        /// IComponent or when it carries a TypeConverterAttribute naming ExpandableObjectConverter
        /// by assembly-qualified name, compared case-insensitively. A converter derived from
        /// ExpandableObjectConverter does not match.
        /// </summary>
        public static bool IsExpandableObject(this PropertyDescriptor @this) {
            if(!@this.IsBrowsable) return false;
            return typeof(System.ComponentModel.IComponent).IsAssignableFrom(@this.PropertyType) ||
                   CheckAttribute<TypeConverterAttribute>(@this, 
                       x=> String.Equals(x.ConverterTypeName, typeof(ExpandableObjectConverter).AssemblyQualifiedName, StringComparison.InvariantCultureIgnoreCase));
        }
        public static bool IsCollection(this PropertyDescriptor @this) {
            return typeof(ICollection).IsAssignableFrom(@this.PropertyType) && @this.IsBrowsable;
        }

        static bool CheckAttribute<TAttribute>(PropertyDescriptor pd, Predicate<TAttribute> predicate)
            where TAttribute : Attribute {
            var attr = pd.Attributes[typeof(TAttribute)] as TAttribute;
            return attr != null && predicate(attr);
        }
    }
}
