// Stand-in for the entry points of DevExpress.VisualStudioInterop (VisualStudioInterop, ProjectHelper, DTEHelper): they
// reach the stand-in IDE of FolderProject.cs, which a caller (the designer example) fills by opening a project folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.VSIntegrationHost;

namespace DevExpress.VisualStudioInterop.Base {
    public class VisualStudioInterop {
        static StandInDTE current = new StandInDTE();
        protected VisualStudioInterop() { }
        // The IDE the designer runs in; the caller opens its project folder here.
        public static StandInDTE CurrentDTE { get { return current; } set { current = value ?? new StandInDTE(); } }
        public static FolderProject OpenFolder(string folder) {
            return current.OpenFolder(folder);
        }
        // A service of the designer host first; the IDE itself, its active project and its edit-query service otherwise.
        public static T GetService<T>(IServiceProvider provider) where T : class {
            T service = provider.GetService<T>();
            if(service != null) return service;
            if(typeof(T) == typeof(IDTE)) return current as T;
            if(typeof(T) == typeof(IProject)) return current.ActiveProject as T;
            if(typeof(T) == typeof(IVsQueryEditQuerySaveService)) return new QueryEditService() as T;
            return null;
        }
        public static IDTE GetCurrentDTE() { return current; }
        public static IDTE GetDTE(object dte) { return dte as IDTE; }
        public static IProject GetActiveProject() { return current.ActiveProject; }
        public static IProject GetActiveProject(IDTE dte) {
            var standIn = dte as StandInDTE;
            return standIn != null ? standIn.ActiveProject : null;
        }
        public static IEnumerable<IProject> GetProjects(IDTE dte) {
            return dte == null ? Enumerable.Empty<IProject>() : dte.Solution.Cast<IProject>().ToArray();
        }
        public static IProjectItem GetProjectItem(object item) { return item as IProjectItem; }

        // Files may be edited unless they are read-only on disk.
        sealed class QueryEditService : IVsQueryEditQuerySaveService {
            public bool CanEditFiles(string[] fileNames) {
                return fileNames.All(f => !File.Exists(f) || (File.GetAttributes(f) & FileAttributes.ReadOnly) == 0);
            }
        }
    }

    public static class InteropExtensions {
        // The stand-in's objects are their own automation objects: unwrapping gives the object, GetDTE takes it back.
        public static object Unwrap(this IDTE dte) { return dte; }
        public static object Unwrap(this IProject project) { return project; }
        public static IDTE GetDTE(this object dte) { return VisualStudioInterop.GetDTE(dte); }
        public static IProject GetProject(this object project) { return project as IProject; }
    }
}

namespace DevExpress.VisualStudioInterop.Base.Helpers {
    public class ProjectHelper {
        protected ProjectHelper() { }
        public static IProject GetActiveProject(IServiceProvider provider) {
            var project = VisualStudioInterop.GetService<IProject>(provider);
            if(project != null) return project;
            var item = VisualStudioInterop.GetService<IProjectItem>(provider);
            return item != null ? item.ContainingProject : null;
        }
        public static ICodeElement FindCodeElement(IProjectItem item, Predicate<ICodeElement> match) {
            if(item == null || item.FileCodeModel == null) return null;
            var queue = new Queue<ICodeElement>(item.FileCodeModel.CodeElements.Cast<ICodeElement>());
            while(queue.Count > 0) {
                var element = queue.Dequeue();
                if(match(element)) return element;
                foreach(ICodeElement child in element.Children) queue.Enqueue(child);
            }
            return null;
        }
        public static object GetPropertyValue(IProperties properties, string name) {
            try {
                return properties.Item(name).Value;
            }
            catch(ArgumentException) {
                return null;
            }
        }
        // |DataDirectory| in a connection string stands for the project's folder at design time.
        public static string PatchDataDirectory(string path, IServiceProvider provider) {
            const string DataDirectory = "|DataDirectory|";
            if(string.IsNullOrEmpty(path) || path.IndexOf(DataDirectory, StringComparison.OrdinalIgnoreCase) < 0) return path;
            var project = GetActiveProject(provider);
            string folder = project != null ? Path.GetDirectoryName(project.FullName) + Path.DirectorySeparatorChar : string.Empty;
            int index = path.IndexOf(DataDirectory, StringComparison.OrdinalIgnoreCase);
            return path.Substring(0, index) + folder + path.Substring(index + DataDirectory.Length).TrimStart('\\', '/');
        }
        public static bool IsReferenceExists(IProject project, string name) {
            if(project == null) return false;
            string shortName = name.Split(',')[0].Trim();
            return project.References.Cast<IReference>().Any(r => string.Equals(r.Name, shortName, StringComparison.OrdinalIgnoreCase));
        }
        public static void EnsureAssemblyReference(IProject project, string name, bool copyLocal) {
            if(!IsReferenceExists(project, name)) AddReference(project, name, copyLocal);
        }
        // The active project of the designer's service provider gets the reference.
        public static void EnsureAssemblyReference(IServiceProvider provider, string name, bool copyLocal) {
            var project = GetActiveProject(provider);
            if(project != null) EnsureAssemblyReference(project, name, copyLocal);
        }
        // The reference joins the project; a project file on disk gets it as a Reference item.
        public static void AddReference(IProject project, string name, bool copyLocal) {
            var folderProject = project as FolderProject;
            if(folderProject == null || IsReferenceExists(project, name)) return;
            folderProject.ReferenceList.Add(new FolderReference(name));
            if(!File.Exists(folderProject.FullName)) return;
            XDocument doc = XDocument.Load(folderProject.FullName);
            XNamespace ns = doc.Root.Name.Namespace;
            var reference = new XElement(ns + "Reference", new XAttribute("Include", name));
            if(!copyLocal) reference.Add(new XElement(ns + "Private", "False"));
            var group = doc.Root.Elements(ns + "ItemGroup").FirstOrDefault(g => g.Elements(ns + "Reference").Any());
            if(group == null) doc.Root.Add(group = new XElement(ns + "ItemGroup"));
            group.Add(reference);
            doc.Save(folderProject.FullName);
        }
    }
}

namespace DevExpress.VisualStudioInterop {
    public static class DTEHelper {
        public static string GetPropertyValue(IProject project, string name) {
            if(project == null) return null;
            return Convert.ToString(Base.Helpers.ProjectHelper.GetPropertyValue(project.Properties, name));
        }
    }
}


namespace DevExpress.Utils.Design {
    // The name by which the DevExpress.Utils.Design files call the interop's entry points (a class in their own namespace
    // is found before the DevExpress.VisualStudioInterop namespace).
    public class VisualStudioInterop : DevExpress.VisualStudioInterop.Base.VisualStudioInterop {
        VisualStudioInterop() { }
    }
    // ProjectHelper as the DevExpress.Utils.Design files name it without importing its namespace.
    public class ProjectHelper : DevExpress.VisualStudioInterop.Base.Helpers.ProjectHelper {
        ProjectHelper() { }
    }
}
