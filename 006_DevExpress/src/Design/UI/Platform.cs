using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using DevExpress.Design.DataAccess.Win;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Design.UI {
	public interface IServiceContainer {
		Service Resolve<Service>();
	}

	/// <summary>
	/// What the design-time windows need from the IDE: the services registered for each platform, and (between
	/// QueryDTEInfo and ReleaseDTEInfo) the active project, whose assemblies are the "local" types and whose
	/// references resolve assemblies the runtime cannot find.
	/// </summary>
	public static class Platform {
		static readonly PlatformServiceContainer serviceContainer = new PlatformServiceContainer();
		static int dteInfoLockCount;
		static IProject activeProject;
		public static PlatformServiceContainer ServiceContainer { get { return serviceContainer; } }
		public static void QueryDTEInfo() {
			if(dteInfoLockCount++ == 0)
				activeProject = VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject();
		}
		public static void ReleaseDTEInfo() {
			if(dteInfoLockCount > 0 && --dteInfoLockCount == 0)
				activeProject = null;
		}
		public static Task<bool?> ContinueWithDTEInfoAndRelease(Func<bool?> action, Func<IDisposable> getScope) {
			QueryDTEInfo();
			try {
				using(getScope != null ? getScope() : null) {
					return Task.FromResult(action());
				}
			}
			catch(Exception e) {
				var source = new TaskCompletionSource<bool?>();
				source.SetException(e);
				return source.Task;
			}
			finally {
				ReleaseDTEInfo();
			}
		}
		static IProject ActiveProject {
			get { return activeProject ?? VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject(); }
		}
		/// <summary>
		/// Types the IDE hands over in place of the loaded assemblies' ones; the stand-in IDE hands none.
		/// </summary>
		public static Type[] GetTypes() {
			return null;
		}
		/// <summary>
		/// The active project's assembly; with no project open, the program the designer runs in stands for it.
		/// </summary>
		public static bool IsProjectAssembly(AssemblyName name) {
			var project = ActiveProject;
			string projectAssembly = project != null ? GetAssemblyName(project) : GetEntryAssemblyName();
			return projectAssembly != null && string.Equals(name.Name, projectAssembly, StringComparison.OrdinalIgnoreCase);
		}
		static string GetAssemblyName(IProject project) {
			try {
				return Convert.ToString(project.Properties.Item("AssemblyName").Value);
			}
			catch(ArgumentException) {
				return project.Name;
			}
		}
		static string GetEntryAssemblyName() {
			var entry = Assembly.GetEntryAssembly();
			return entry != null ? entry.GetName().Name : null;
		}
		/// <summary>
		/// An assembly the project references by path.
		/// </summary>
		public static Assembly ResolveDteProjectReference(ResolveEventArgs e) {
			var project = ActiveProject;
			if(project == null) return null;
			string name = new AssemblyName(e.Name).Name;
			foreach(IReference reference in project.References) {
				if(string.Equals(reference.Name, name, StringComparison.OrdinalIgnoreCase) && !string.IsNullOrEmpty(reference.Path)) {
					string path = Path.IsPathRooted(reference.Path) ? reference.Path : Path.Combine(Path.GetDirectoryName(project.FullName), reference.Path);
					if(File.Exists(path)) return Assembly.LoadFrom(path);
				}
			}
			return null;
		}
		public static bool IsVS2013OrAbove {
			get {
				var dte = VisualStudioInterop.Base.VisualStudioInterop.GetCurrentDTE();
				Version version;
				return dte != null && Version.TryParse(dte.Version, out version) && version.Major >= 12;
			}
		}
	}

	/// <summary>
	/// Services shared by all platforms, and per platform the implementations registered for it.
	/// </summary>
	public sealed class PlatformServiceContainer : ServiceContainer {
		readonly Dictionary<PlatformCodeName, PlatformContainer> platforms = new Dictionary<PlatformCodeName, PlatformContainer>();
		public PlatformServiceContainer()
			: base(null) {
		}
		public void Register<Service, ServiceProvider>(PlatformCodeName platform) where ServiceProvider : Service, new() {
			PlatformContainer container;
			if(!platforms.TryGetValue(platform, out container))
				platforms.Add(platform, container = new PlatformContainer(this));
			container.Register<Service, ServiceProvider>();
		}
		/// <summary>
		/// The service registered for the platform, or null when there is none.
		/// </summary>
		public Service Resolve<Service>(PlatformCodeName platform) {
			PlatformContainer container;
			if(platforms.TryGetValue(platform, out container) && container.IsRegistered(typeof(Service)))
				return container.Resolve<Service>();
			return default(Service);
		}
		sealed class PlatformContainer : ServiceContainer {
			public PlatformContainer(IServiceContainer parent)
				: base(parent) {
			}
			public bool IsRegistered(Type serviceType) {
				return serviceInitializers != null && serviceInitializers.ContainsKey(serviceType);
			}
		}
	}
}
