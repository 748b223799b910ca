/*
 * Opens the WinForms settings designer for a project by reflection. It resolves the designer type
 * by name, picks a public static method that takes the project's runtime type, and invokes it.
 */
using System;
using System.Reflection;

using DevExpress.Data.Internal;

namespace DevExpress.Utils.Design {
	internal static class WinFormsSettingsDesignerRunner {
		public static readonly String DesignerTypeName
			= "DevExpress.Utils.Design.WinFormsSettingsDesigner" + ", " + AssemblyInfo.SRAssemblyDesign;

		public static void Run(Object project) {
			if (project == null)
				throw new ArgumentNullException("project");
			MethodInfo show = GetShowMethod(project.GetType());
			// The target is null because the method is static.
			show.Invoke(null, new[] { project });
		}

		internal static MethodInfo GetShowMethod(Type type) {
			Type designerType = SafeTypeResolver.GetKnownUserType(DesignerTypeName, true);
			// Prefers Show and falls back to ShowByDTEProject; either one must take exactly the
			// project's runtime type as its parameter.
			var result = designerType.GetMethod("Show", BindingFlags.Public | BindingFlags.Static, null, new[] { type }, null);
			if (result != null)
				return result;
			return designerType.GetMethod("ShowByDTEProject", BindingFlags.Public | BindingFlags.Static, null, new[] { type }, null);
		}
	}
}
