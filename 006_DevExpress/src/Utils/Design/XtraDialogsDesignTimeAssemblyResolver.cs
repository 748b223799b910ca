/*
 * Adds the dialog assemblies' references to the project that contains the designed item. It
 * returns quietly when the provider, the project or the assembly list is missing. Any exception
 * raised while adding references is swallowed. Each reference is added with a fixed version,
 * culture and key-token suffix.
 */
using DevExpress.Utils.CommonDialogs;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.Helpers;
using System;
namespace DevExpress.Utils.Design{
	internal static class XtraDialogsDesignTimeAssemblyResolver{
		public static void AddReferences(IServiceProvider serviceProvider){
			if(serviceProvider == null)
				return;
			IProject project = GetProject(serviceProvider);
			if(project == null || XtraDialogsRuntimeProvider.XtraDialogsAssemblies == null)
				return;
			try{
				foreach(string assemblyName in XtraDialogsRuntimeProvider.XtraDialogsAssemblies){
					if(!ProjectHelper.IsReferenceExists(project, assemblyName))
						AddReference(project, assemblyName);
				}
			} catch{
			}
		}
		static IProject GetProject(IServiceProvider serviceProvider){
			IProjectItem projectItem = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IProjectItem>(serviceProvider);
			if(projectItem == null)
				return null;
			return projectItem.ContainingProject;
		}
		static void AddReference(IProject project, string assemblyName){
			// Repeats the existence check, so the method can be called on its own without adding
			// duplicates.
			if(!ProjectHelper.IsReferenceExists(project, assemblyName))
				ProjectHelper.AddReference(project, assemblyName + ", Version=24.1.4.0, Culture=neutral, PublicKeyToken=b88d1754d700e49a", true);
		}
		public static bool IsSkinnableDialogStyleActivated(object propertyValue){
			return CommonDialogs.Internal.StylesHelper.IsSkinnableDialogStyle(propertyValue);
		}
	}
}
