using System;
using System.Collections.Generic;
using System.Reflection;

namespace DevExpress.Design.Metadata {
	/// <summary>
	/// A rule that recognises the types of one data-access technology by type names, so the technology's assembly need
	/// not be loaded by the designer. Match checks that some base class of the type carries BaseTypeName and then asks
	/// the derived rule (MatchCore); GetMembers lists the members through which the type exposes its data.
	/// </summary>
	public abstract class TypeConstraint {
		protected readonly string BaseTypeName;
		protected TypeConstraint(string baseTypeName) {
			BaseTypeName = baseTypeName;
		}
		public abstract IEnumerable<MemberInfo> GetMembers(Type type);
		protected abstract bool MatchCore(Type type);
		public virtual bool Match(Type type) {
			for(Type baseType = type.BaseType; baseType != null; baseType = baseType.BaseType) {
				if(MatchTypeName(baseType, BaseTypeName))
					return MatchCore(type);
			}
			return false;
		}
		protected static bool MatchTypeName(Type type, string typeName) {
			return type != null && GetFullName(type) == typeName;
		}
		/// <summary>
		/// A constructed generic type is named by its definition, e.g. TypedTableBase`1 for TypedTableBase&lt;Row&gt;.
		/// A null type throws.
		/// </summary>
		public static string GetFullName(Type type) {
			return type.IsGenericType && !type.IsGenericTypeDefinition ? type.GetGenericTypeDefinition().FullName : type.FullName;
		}
		/// <summary>
		/// The topmost class below object in the type's base chain (the type itself when it derives from object).
		/// </summary>
		public static Type GetRootType(Type type) {
			Type root = type;
			while(root.BaseType != null && root.BaseType != typeof(object))
				root = root.BaseType;
			return root;
		}
	}
}
