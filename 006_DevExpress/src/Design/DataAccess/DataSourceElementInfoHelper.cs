/*
 * Reflection helpers that return property names as string arrays. GetFields includes inherited
 * public instance properties, while GetDeclaredFields keeps only those declared on the type
 * itself.
 */
using System;
using System.Reflection;

namespace DevExpress.Design.DataAccess {
	internal static class DataSourceElementInfoHelper {
		public static string[] GetFields(Type elementType) {
			return Array.ConvertAll(elementType.GetProperties(BindingFlags.Instance | BindingFlags.Public), p => p.Name);
		}
		public static string[] GetDeclaredFields(Type tableType) {
		  return Array.ConvertAll(tableType.GetProperties(BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public), p => p.Name);
		}
	}
}
