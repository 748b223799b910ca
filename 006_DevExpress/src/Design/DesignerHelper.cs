using System;
using System.ComponentModel;

namespace DevExpress.Design {
	public static class DesignerHelper {
		/// <summary>
		/// The component's property of that name (through TypeDescriptor), or the type's default when the component or
		/// the property is missing or holds another type.
		/// </summary>
		public static T GetPropertyValue<T>(object component, string propertyName) {
			if(component == null) return default(T);
			PropertyDescriptor property = TypeDescriptor.GetProperties(component)[propertyName];
			if(property == null) return default(T);
			object value = property.GetValue(component);
			return value is T ? (T)value : default(T);
		}
	}
	/// <summary>
	/// A property's category, for the properties of the design-time editors' items.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property | AttributeTargets.Event)]
	public class DXCategoryAttribute : CategoryAttribute {
		public DXCategoryAttribute(string category)
			: base(category) {
		}
	}
}
