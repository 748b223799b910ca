/*
 * Builds the field list from the component's public DataSource property instead of from the
 * component itself.
 */
using DevExpress.Data.Browsing;
using System.Reflection;
namespace DevExpress.Design.DataAccess {
    class ControlTypedListInfo : TypedListInfo {
        public ControlTypedListInfo(IComponentDataAccessTechnologyInfoItem componentItem) : base(componentItem) { }
        protected override object GetTypedList(IComponentDataAccessTechnologyInfoItem componentItem) {
            // With no component, the property list is read from typeof(object).
            if(componentItem == null || componentItem.Component == null) return typeof(object);
            return DevExpress.Utils.Design.ReflectionHelper.GetValueProperty(componentItem.Component, "DataSource", BindingFlags.Instance | BindingFlags.Public);
        }
    }
}
