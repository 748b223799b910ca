/*
 * Lists the fields of a component as the names of its item property descriptors, read once in the
 * constructor under the element name "Properties". Subclasses choose the object to inspect by
 * overriding GetTypedList.
 */
using DevExpress.Data.Browsing;
using System;
using System.Collections.Generic;
using System.Linq;
namespace DevExpress.Design.DataAccess {
    class TypedListInfo : DataSourceElementInfo {
        System.ComponentModel.PropertyDescriptor[] properties;
        public TypedListInfo(IComponentDataAccessTechnologyInfoItem componentItem) : base(componentItem.Type, "Properties") {
            using(var context = new DataContextBase()) {
                // GetTypedList is virtual and is called from the base constructor, so an override
                // runs before the derived constructor body and can rely only on its argument.
                var descriptors = context.GetItemProperties(GetTypedList(componentItem), null);
                // The descriptors are copied into an array so the list outlives the disposed
                // DataContextBase.
                properties = new System.ComponentModel.PropertyDescriptor[descriptors.Count];
                descriptors.CopyTo(properties, 0);
            }
        }
        protected virtual object GetTypedList(IComponentDataAccessTechnologyInfoItem componentItem) {
            return componentItem.Component;
        }
        protected override IEnumerable<string> GetFieldsCore() {
            return properties.Select(p => p.Name);
        }
    }
}
