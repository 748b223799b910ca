using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Reflection;
using System.Resources;
using System.Text;
using DevExpress.Data.Internal;
using DevExpress.VisualStudioInterop;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Finds a project's image resources: the entries of its resource files (.resx, not a form's own) whose value
	/// is of the type asked for (an image, or a vector image), each as its resource name with the full name of the
	/// resources class that gives it (the root namespace and the file's path, e.g. "App.Properties.Resources").
	/// </summary>
	public class ImageResearcher {
		readonly IProject project;
		readonly IServiceProvider serviceProvider;
		readonly string typeFullName;
		public ImageResearcher(IProject project, IServiceProvider serviceProvider, string typeFullName) {
			this.project = project;
			this.serviceProvider = serviceProvider;
			this.typeFullName = typeFullName;
			ImageResourceCollection = new List<KeyValuePair<string, string>>();
		}
		public List<KeyValuePair<string, string>> ImageResourceCollection { get; private set; }
		public void Refresh() {
			ImageResourceCollection.Clear();
			if(project == null) return;
			var host = serviceProvider == null ? null : serviceProvider.GetService(typeof(IDesignerHost)) as IDesignerHost;
			Type wanted = SafeTypeResolver.GetKnownUserType(typeFullName, false);
			foreach(var resx in project.Tools.GetProjectResXFileNames(host)) {
				string className = GetClassName(project, resx.Key);
				using(var reader = new ResXResourceReader(resx.Value) { UseResXDataNodes = true }) {
					foreach(DictionaryEntry entry in reader) {
						var node = (ResXDataNode)entry.Value;
						if(IsWanted(node.GetValueTypeName((ITypeResolutionService)null), wanted))
							ImageResourceCollection.Add(new KeyValuePair<string, string>(node.Name, className));
					}
				}
			}
		}
		bool IsWanted(string valueTypeName, Type wanted) {
			if(string.IsNullOrEmpty(typeFullName)) return true;
			string name = (valueTypeName ?? string.Empty).Split(',')[0].Trim();
			if(name == typeFullName) return true;
			Type valueType = SafeTypeResolver.GetKnownUserType(name, false);
			return wanted != null && valueType != null && wanted.IsAssignableFrom(valueType);
		}
		/// <summary>
		/// The class of a resource file of the project: its root namespace, then the file's path as below.
		/// </summary>
		internal static string GetClassName(IProject project, string relativePath) {
			string rootNamespace = DTEHelper.GetPropertyValue(project, "RootNamespace");
			return (string.IsNullOrEmpty(rootNamespace) ? string.Empty : rootNamespace + ".") + GetClassName(relativePath);
		}
		/// <summary>
		/// "Properties\Resources.resx" gives "Properties.Resources"; a VB project's "My Project" folder gives
		/// "My.Resources".
		/// </summary>
		static string GetClassName(string relativePath) {
			var name = new StringBuilder(relativePath);
			name.Replace('\\', '.').Replace('/', '.').Replace("My Project", "My.Resources").Replace(" ", string.Empty);
			return System.IO.Path.GetFileNameWithoutExtension(name.ToString());
		}
	}
	/// <summary>
	/// The name a referenced assembly's images are listed under: its simple name.
	/// </summary>
	public static class ImageCollectionAssemblyLoadHelper {
		public static string GetActualAssemblyName(Assembly assembly) {
			return assembly == null ? null : assembly.GetName().Name;
		}
	}
	/// <summary>
	/// The site of an object a smart tag or editor works on: the component's own site.
	/// </summary>
	public static class SmartTagHelper {
		public static ISite GetSite(object instance) {
			var component = instance as IComponent;
			return component == null ? null : component.Site;
		}
	}
}
