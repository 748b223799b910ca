using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// A data source type and its elements: for a typed data set or a data context the element types its members
	/// expose, otherwise the type itself.
	/// </summary>
	class DataSourceInfo : IDataSourceInfo {
		public DataSourceInfo(IDataAccessTechnologyInfoItem item) {
			Name = item.Name;
			SourceType = item.Type;
			Component = item is IComponentDataAccessTechnologyInfoItem ? ((IComponentDataAccessTechnologyInfoItem)item).Component : null;
			var elements = new List<IDataSourceElementInfo>();
			foreach(var member in item.Members) {
				Type elementType = GetElementType(GetMemberType(member));
				if(elementType != null) elements.Add(new ElementTypeInfo(elementType, member.Name));
			}
			if(elements.Count == 0 && item.Type != null)
				elements.Add(new ElementTypeInfo(GetElementType(item.Type) ?? item.Type, item.Type.Name));
			Elements = elements;
		}
		public string Name { get; private set; }
		public Type SourceType { get; private set; }
		/// <summary>
		/// The component on the design surface that is the data source (null for a type of the project).
		/// </summary>
		public object Component { get; private set; }
		public IEnumerable<IDataSourceElementInfo> Elements { get; private set; }
		static Type GetMemberType(System.Reflection.MemberInfo member) {
			var property = member as System.Reflection.PropertyInfo;
			if(property != null) return property.PropertyType;
			var method = member as System.Reflection.MethodInfo;
			return method != null ? method.ReturnType : null;
		}
		/// <summary>
		/// The item type of a generic collection (Table&lt;Order&gt; gives Order), else the type.
		/// </summary>
		static Type GetElementType(Type type) {
			if(type == null) return null;
			for(Type t = type; t != null; t = t.BaseType) {
				if(t.IsGenericType) return t.GetGenericArguments().Last();
			}
			return type;
		}
		public override string ToString() {
			return Name;
		}
	}
	/// <summary>
	/// An element whose fields are the public properties of its type.
	/// </summary>
	class ElementTypeInfo : DataSourceElementInfo {
		public ElementTypeInfo(Type elementType, string name)
			: base(elementType, name) {
		}
		public Type ElementType { get { return SourceType; } }
	}
}
