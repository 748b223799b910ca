/*
 * Handles assembly-load failures at design time. AssemblyResolveServiceBase subscribes to
 * AppDomain.AssemblyResolve and filters names through RequireResolveAssembly. It hands accepted
 * names to SimpleAssemblyResolver, which first reuses an already loaded assembly with the same
 * simple name and otherwise loads the file of a matching reference in the active project. A
 * reentrancy flag makes nested resolve requests raised during that load return null.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security;
using DevExpress.Data.Internal;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.Helpers;
namespace DevExpress.Utils.Design {
    public class SimpleAssemblyResolver {
        readonly IDynamicTypeService dynamicTypeService;
        readonly IProject project;
        public SimpleAssemblyResolver(IDynamicTypeService dynamicTypeService, IProject project) {
            this.dynamicTypeService = dynamicTypeService;
            this.project = project;
        }
		public Assembly ResolveAssembly(string assemblyName) {
			var assemblyFromCurrentDomain = FindInCurrentDomain(assemblyName);
            // The current domain is searched first, so an assembly that is already loaded is
            // reused instead of loading the project file again.
            return (assemblyFromCurrentDomain) ?? ResolveAssemblyCore(assemblyName);
		}
        protected virtual Assembly ResolveAssemblyCore(string assemblyName) {
            string path = GetReferencedAssemblyPath(assemblyName);
            // Returns null when no project reference matches or its file is missing. Load
            // exceptions are swallowed and also give null.
            if(string.IsNullOrWhiteSpace(path) || !File.Exists(path)) return null;
            try {
                return dynamicTypeService != null ? dynamicTypeService.CreateDynamicAssembly(path) : SafeTypeResolver.GetOrLoadAssemblyFrom(path, false);
            } catch { }
            return null;
        }
        string GetReferencedAssemblyPath(string fullAssemblyName) {
            string nameToSearch = fullAssemblyName.Split(',')[0];
            if(project == null) return null;
            foreach(IReference reference in project.References) {
                if(reference.Name.Equals(nameToSearch, StringComparison.InvariantCultureIgnoreCase)) return reference.Path;
            }
            return null;
        }
		internal static Assembly FindInCurrentDomain(string assemblyName)
		{
			try
			{
				// The trailing comma ties the match to the end of the simple name. For example,
				// "Foo," is not found in "Foo.Bar, Version=...". Among matches, LastOrDefault
				// takes the last one in GetAssemblies order.
				var resolvedAssemblyName = assemblyName.Split(',')[0] + ",";
				var reqestedAssemblies = AppDomain.CurrentDomain.GetAssemblies();
				var res = reqestedAssemblies.Where(item => item.FullName.IndexOf(resolvedAssemblyName) > -1).LastOrDefault();
				if (res != null)
					return res;
			}
			catch { }
			return null;
		}
    }
    public abstract class AssemblyResolveServiceBase : IDisposable {
        readonly SimpleAssemblyResolver assemblyResolver;
        bool assemblyResolveEntered;
        public abstract bool RequireResolveAssembly(string name);
		public AssemblyResolveServiceBase(IServiceProvider serviceProvider) {
            assemblyResolver = new SimpleAssemblyResolver(DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IDynamicTypeService>(serviceProvider), ProjectHelper.GetActiveProject(serviceProvider));
            AppDomain.CurrentDomain.AssemblyResolve += CurrentDomain_AssemblyResolve;
        }
        Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args) {
            if(!RequireResolveAssembly(args.Name)) {
                return null;
            }
            // Loading can raise AssemblyResolve again for dependencies. This flag makes those
            // nested calls return null, and the finally block resets it even when resolution
            // throws.
            if(assemblyResolveEntered)
                return null;
            assemblyResolveEntered = true;
            try {
                return assemblyResolver.ResolveAssembly(args.Name);
            }
            finally {
                assemblyResolveEntered = false;
            }
        }
        public virtual void Dispose() {
            // The static AppDomain event holds a reference to this instance until the handler is
            // removed here.
            AppDomain.CurrentDomain.AssemblyResolve -= CurrentDomain_AssemblyResolve;
        }
    }
}
