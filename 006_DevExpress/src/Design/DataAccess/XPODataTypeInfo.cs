using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// XPO is reached by type name, so the designer runs without it: its types are found among the loaded assemblies.
	/// </summary>
	static class XPODataTypeInfo {
		const string XpoNamespace = "DevExpress.Xpo.";
		public static Type GetXPOType(string xpoTypeName) {
			return DevExpress.Data.Internal.SafeTypeResolver.GetKnownUserType(XpoNamespace + xpoTypeName, false);
		}
		/// <summary>
		/// The fields of a persistent class, without the ones every persistent object has (the public properties of
		/// XPO's XPBaseObject, when XPO is loaded).
		/// </summary>
		public static IEnumerable<string> GetExcludeXPCollectionFields(IDataSourceElementInfo info) {
			Type baseObject = GetXPOType("XPBaseObject");
			if(baseObject == null) return info.Fields;
			var serviceFields = new HashSet<string>(baseObject.GetProperties(BindingFlags.Instance | BindingFlags.Public).Select(p => p.Name));
			return info.Fields.Where(f => !serviceFields.Contains(f)).ToArray();
		}
	}
}
