// Stand-in for the Visual Studio IDE behind DevExpress.VisualStudioInterop: a solution with no open project, until a caller
// opens a folder as a project (OpenFolder): then the folder's files and subfolders are its items, a project file in it
// (*.csproj/*.vbproj) names its root namespace and references, and documents are the files' text, saved back to disk.
using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Resources;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using DevExpress.Data.Internal;
using DevExpress.Utils.Internal.Resources;

namespace DevExpress.VisualStudioInterop.Base {
    public sealed class StandInDTE : IDTE, IDTETools, IEvents, IWindowEvents, ISolutionEvents, ISolution, IDebugger {
        readonly List<FolderProject> projects = new List<FolderProject>();
        readonly List<StandInWindow> windows = new List<StandInWindow>();
        public StandInDTE() { }
        public FolderProject ActiveProject { get; private set; }
        public FolderProject OpenFolder(string folder) {
            RegisterProjectKindSettings();
            var project = new FolderProject(this, folder);
            projects.Add(project);
            ActiveProject = project;
            return project;
        }
        public void CloseFolder(FolderProject project) {
            BeforeClosingRaise(project);
            projects.Remove(project);
            if(ActiveProject == project) ActiveProject = projects.LastOrDefault();
        }
        void BeforeClosingRaise(FolderProject project) {
            ProjectRemoved?.Invoke(project);
            if(projects.Count == 1) BeforeClosing?.Invoke();
        }
        // The IDE's settings for its project kinds, which it keeps under its registry root (read from the local machine's
        // registry) while it runs: a file added to a project's resources is copied into the project's Resources folder.
        // Where the registry cannot be written, none is there and such files stay where they are.
        void RegisterProjectKindSettings() {
            foreach(string kind in new[] { FolderProject.CSharpProjectKind, FolderProject.VBProjectKind }) {
                try {
                    using(var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Path.Combine(RegistryRoot, "Projects", kind)))
                        key.SetValue("ResourcesFolderBehavior", "AddToResourcesFolder");
                }
                catch(Exception e) when(e is UnauthorizedAccessException || e is IOException || e is System.Security.SecurityException) { }
            }
        }
        // A designer the caller has open: its window answers GetDesignerHost.
        public IWindow OpenDesigner(IDesignerHost host, IProject project, string caption) {
            return Open(new StandInWindow(this, caption, host, project, null));
        }
        // A tool window (its frame is the caller's): the window's object is the control it hosts.
        public IWindow OpenToolWindow(string caption, object content, IProject project) {
            return Open(new StandInWindow(this, caption, null, project, null) { Content = content });
        }
        IWindow Open(StandInWindow window) {
            windows.Add(window);
            WindowCreated?.Invoke(window);
            window.Activate();
            return window;
        }
        internal StandInWindow OpenDocument(FolderProjectItem item) {
            var window = windows.FirstOrDefault(w => w.ProjectItem == item);
            if(window == null) {
                window = new StandInWindow(this, item.Name, null, item.ContainingProject, item);
                windows.Add(window);
                WindowCreated?.Invoke(window);
            }
            return window;
        }
        internal void Activate(StandInWindow window) {
            var last = ActiveWindow;
            ActiveWindow = window;
            WindowActivated?.Invoke(window, last);
        }
        internal void Close(StandInWindow window) {
            WindowClosing?.Invoke(window);
            windows.Remove(window);
            if(ActiveWindow == window) ActiveWindow = windows.LastOrDefault();
        }
        #region IDTE
        public ISolution Solution { get { return this; } }
        public IWindows Windows { get { return new WindowList(windows.ToArray()); } }
        public IWindow ActiveWindow { get; private set; }
        public IEvents Events { get { return this; } }
        public IDTETools Tools { get { return this; } }
        /// <summary>
        /// A fixed key with no version or instance part, unlike Visual Studio, whose RegistryRoot
        /// names the running instance's versioned key; RegisterProjectKindSettings writes under
        /// this one.
        /// </summary>
        public string RegistryRoot { get { return @"Software\Microsoft\VisualStudio"; } }
        /// <summary>
        /// Always 17.0 whatever runs the code, where Visual Studio reports its own version.
        /// </summary>
        public string Version { get { return "17.0"; } }
        public IDebugger Debugger { get { return this; } }
        /// <summary>
        /// Always Design, as nothing is ever debugged here; Visual Studio also reports Break and
        /// Run.
        /// </summary>
        CurrentMode IDebugger.CurrentMode { get { return CurrentMode.Design; } }
        /// <summary>
        /// Every command throws here, where Visual Studio runs the named command with its
        /// arguments.
        /// </summary>
        public void ExecuteCommand(string commandName, string commandArgs) {
            throw new InvalidOperationException("The command " + commandName + " is not available.");
        }
        #endregion
        #region IDTETools
        CodeDomProvider IDTETools.GetCodeDomProvider(IServiceProvider provider) {
            var project = VisualStudioInterop.GetService<IProject>(provider) ?? ActiveProject;
            return CodeDomProvider.CreateProvider(project != null && project.CodeModel.Language == Language.VB ? "VisualBasic" : "CSharp");
        }
        IGlobalObjectDescriptionAttribute IDTETools.GetGlobalObjectDescriptionAttribute(object value) {
            // Project resources as global objects are the designer's; none is described here.
            return null;
        }
        void IDTETools.GetProjectOfUniqueName(string uniqueName, out IHierarchy hierarchy) {
            hierarchy = projects.FirstOrDefault(p => p.UniqueName == uniqueName);
            if(hierarchy == null) throw new ArgumentException(uniqueName);
        }
        IServiceProvider IDTETools.CreateServiceProvider() {
            var container = new ServiceContainer();
            container.AddService(typeof(IDTE), this);
            if(ActiveProject != null) container.AddService(typeof(IProject), ActiveProject);
            return container;
        }
        #endregion
        #region IEvents
        IWindowEvents IEvents.WindowEvents { get { return this; } }
        ISolutionEvents IEvents.SolutionEvents { get { return this; } }
        public event WindowClosingEventHandler WindowClosing;
        public event WindowActivatedEventHandler WindowActivated;
        public event WindowCreatedEventHandler WindowCreated;
        public event ProjectRemovedEventHandler ProjectRemoved;
        public event BeforeClosingEventHandler BeforeClosing;
        #endregion
        #region ISolution
        int ISolution.Count { get { return projects.Count; } }
        /// <summary>
        /// No solution file is read or written: the name is the active project's file with .sln, or
        /// empty with no project open, where Visual Studio gives its open solution's file.
        /// </summary>
        string ISolution.FullName { get { return ActiveProject != null ? Path.ChangeExtension(ActiveProject.FullName, ".sln") : string.Empty; } }
        IProjectItem ISolution.FindProjectItem(string fileName) {
            foreach(var project in projects) {
                var item = project.FindItem(fileName);
                if(item != null) return item;
            }
            return null;
        }
        /// <summary>
        /// Always throws, as no templates exist here; Visual Studio returns the path of an
        /// installed item template for the language.
        /// </summary>
        string ISolution.GetProjectItemTemplate(string templateName, string language) {
            throw new FileNotFoundException("No item templates are installed.", templateName);
        }
        IEnumerator IEnumerable.GetEnumerator() {
            return projects.ToArray().GetEnumerator();
        }
        #endregion
        sealed class WindowList : IWindows {
            readonly StandInWindow[] windows;
            public WindowList(StandInWindow[] windows) { this.windows = windows; }
            public int Count { get { return windows.Length; } }
            public IEnumerator GetEnumerator() { return windows.GetEnumerator(); }
        }
    }

    // Windows of the stand-in IDE: an open designer (with its host) or an open document.
    public sealed class StandInWindow : IWindow {
        readonly StandInDTE dte;
        readonly IDesignerHost host;
        internal StandInWindow(StandInDTE dte, string caption, IDesignerHost host, IProject project, FolderProjectItem item) {
            this.dte = dte;
            this.host = host;
            Caption = caption;
            Project = project;
            ProjectItem = item;
            Visible = true;
        }
        public string Caption { get; private set; }
        /// <summary>
        /// Document for every window, tool windows included, where Visual Studio gives tool windows
        /// the kind Tool.
        /// </summary>
        public string Kind { get { return "Document"; } }
        public bool Visible { get; set; }
        internal object Content { get; set; }
        public object Object { get { return Content ?? (object)host ?? ProjectItem?.Document; } }
        public object GetObject() { return Object; }
        public IProject Project { get; private set; }
        public IProjectItem ProjectItem { get; private set; }
        public IDesignerHost GetDesignerHost() { return host; }
        public void Activate() { dte.Activate(this); }
        public void Close(VsSaveChanges save) {
            var item = ProjectItem as FolderProjectItem;
            if(item != null) item.CloseDocument(save);
            dte.Close(this);
        }
    }

    public sealed partial class FolderProject : IProject, IProjectTools, IHierarchy, ICodeModel, IProjectItem {
        public const string CSharpProjectKind = "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}";
        public const string VBProjectKind = "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}";
        readonly StandInDTE dte;
        readonly FolderProjectItems items;
        readonly List<FolderReference> references = new List<FolderReference>();
        readonly List<StandInPackage> packages = new List<StandInPackage>();
        readonly Dictionary<string, FolderProjectItem> itemCache = new Dictionary<string, FolderProjectItem>(StringComparer.OrdinalIgnoreCase);
        internal readonly HashSet<string> Excluded = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        internal readonly List<string> Linked = new List<string>();
        internal FolderProject(StandInDTE dte, string folder) {
            this.dte = dte;
            Folder = Path.GetFullPath(folder);
            if(!Directory.Exists(Folder)) throw new DirectoryNotFoundException(Folder);
            string projectFile = Directory.GetFiles(Folder, "*.csproj").Concat(Directory.GetFiles(Folder, "*.vbproj")).FirstOrDefault();
            FullName = projectFile ?? Path.Combine(Folder, Path.GetFileName(Folder) + ".csproj");
            Name = Path.GetFileNameWithoutExtension(FullName);
            Language = FullName.EndsWith(".vbproj", StringComparison.OrdinalIgnoreCase) ? Language.VB : Language.CSharp;
            RootNamespace = Name;
            if(projectFile != null) ReadProjectFile(projectFile);
            items = new FolderProjectItems(this, Folder, this);
            Properties = new PropertyBag(new Dictionary<string, Func<object>> {
                { "FullPath", () => Folder + Path.DirectorySeparatorChar },
                { "FileName", () => Path.GetFileName(FullName) },
                { "RootNamespace", () => RootNamespace },
                { "DefaultNamespace", () => RootNamespace },
                { "AssemblyName", () => Name },
                { "TargetFrameworkMoniker", () => TargetFrameworkMoniker }
            });
        }
        void ReadProjectFile(string projectFile) {
            XDocument doc = XDocument.Load(projectFile);
            var root = doc.Descendants().FirstOrDefault(e => e.Name.LocalName == "RootNamespace");
            if(root != null && !string.IsNullOrEmpty(root.Value)) RootNamespace = root.Value;
            var framework = doc.Descendants().FirstOrDefault(e => e.Name.LocalName == "TargetFramework" || e.Name.LocalName == "TargetFrameworks" || e.Name.LocalName == "TargetFrameworkVersion");
            if(framework != null && !string.IsNullOrEmpty(framework.Value)) TargetFrameworkMoniker = ToMoniker(framework.Value.Split(';')[0].Trim());
            foreach(var reference in doc.Descendants().Where(e => e.Name.LocalName == "Reference" || e.Name.LocalName == "ProjectReference")) {
                var include = (string)reference.Attribute("Include");
                if(!string.IsNullOrEmpty(include)) references.Add(new FolderReference(include, Folder));
            }
            foreach(var package in doc.Descendants().Where(e => e.Name.LocalName == "PackageReference")) {
                var include = (string)package.Attribute("Include");
                if(!string.IsNullOrEmpty(include))
                    packages.Add(new StandInPackage(include, (string)package.Attribute("Version") ?? package.Elements().Where(e => e.Name.LocalName == "Version").Select(e => e.Value).FirstOrDefault()));
            }
        }
        // "v4.8" (TargetFrameworkVersion), "net48", "netcoreapp3.1" or "net8.0-windows" (TargetFramework) as the moniker.
        static string ToMoniker(string framework) {
            var core = Regex.Match(framework, @"^net(?:coreapp)?(\d+\.\d+)", RegexOptions.IgnoreCase);
            if(core.Success) return ".NETCoreApp,Version=v" + core.Groups[1].Value;
            var fx = Regex.Match(framework, @"^net(\d)(\d)(\d?)$", RegexOptions.IgnoreCase);
            if(fx.Success) return ".NETFramework,Version=v" + fx.Groups[1].Value + "." + fx.Groups[2].Value + (fx.Groups[3].Value.Length > 0 ? "." + fx.Groups[3].Value : "");
            return ".NETFramework,Version=" + framework;
        }
        public string Folder { get; private set; }
        // A folder without a project file is a .NET Framework project, as Visual Studio's Windows Forms template makes it.
        public string TargetFrameworkMoniker { get; private set; } = ".NETFramework,Version=v4.8";
        public string RootNamespace { get; private set; }
        public Language Language { get; private set; }
        public IList<FolderReference> ReferenceList { get { return references; } }
        internal FolderProjectItem GetItem(string path) {
            path = Path.GetFullPath(path);
            FolderProjectItem item;
            if(!itemCache.TryGetValue(path, out item)) {
                item = new FolderProjectItem(this, path);
                itemCache.Add(path, item);
            }
            return item;
        }
        internal FolderProjectItem FindItem(string fileName) {
            string path = Path.GetFullPath(fileName);
            if((InFolder(path) && (File.Exists(path) || Directory.Exists(path)) && !Excluded.Contains(path)) || IsLinked(path))
                return GetItem(path);
            return null;
        }
        // A full path below the project's folder; a linked file, added from outside it.
        internal bool InFolder(string path) {
            return path.StartsWith(Folder + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase);
        }
        internal bool IsLinked(string path) {
            return Linked.Contains(path, StringComparer.OrdinalIgnoreCase);
        }
        #region IProject
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public string FileName { get { return FullName; } }
        public string UniqueName { get { return Path.GetFileName(Folder) + Path.DirectorySeparatorChar + Path.GetFileName(FullName); } }
        public string Kind { get { return Language == Language.VB ? VBProjectKind : CSharpProjectKind; } }
        public object Object { get { return this; } }
        public IDTE DTE { get { return dte; } }
        public IProjectItems ProjectItems { get { return items; } }
        public IProperties Properties { get; private set; }
        public IEnumerable References { get { return references.ToArray(); } }
        public ICodeModel CodeModel { get { return this; } }
        public IProjectTools Tools { get { return this; } }
        /// <summary>
        /// fileName is ignored and no project file is written: only documents opened through the
        /// project's items are written back to their own files, unlike Visual Studio, which saves
        /// the project file.
        /// </summary>
        public void Save(string fileName) {
            foreach(var item in itemCache.Values) item.Save(string.Empty);
        }
        #endregion
        IProject IHierarchy.Project { get { return this; } }
        #region IProjectItem (the project as the parent of its top-level items)
        short IProjectItem.FileCount { get { return 1; } }
        string IProjectItem.GetFileName(short index) { return FullName; }
        IProject IProjectItem.ContainingProject { get { return this; } }
        IProjectItems IProjectItem.Collection { get { return null; } }
        IFileCodeModel IProjectItem.FileCodeModel { get { return null; } }
        IDocument IProjectItem.Document { get { return null; } }
        IWindow IProjectItem.Open(string viewKind) { throw new InvalidOperationException(Name + " is a project."); }
        void IProjectItem.Remove() { dte.CloseFolder(this); }
        void IProjectItem.Delete() { throw new InvalidOperationException(Name + " is a project."); }
        #endregion
        /// <summary>
        /// Always empty, as no code is parsed here; Visual Studio lists the project's namespaces
        /// and types.
        /// </summary>
        ICodeElements ICodeModel.CodeElements { get { return CodeElementList.Empty; } }
        #region IProjectTools
        IIResXResourceService IProjectTools.GetOrCreateResXResourceService(IResourceProjectHelper helper, IServiceProvider provider) {
            return new ResXFileService(this);
        }
        TextReader IProjectTools.GetDocDataTextReader(string fileName, FileAccess access, IServiceProvider provider) {
            var item = FindItem(fileName);
            if(item != null && item.HasDocument) return new StringReader(item.DocumentText);
            return new StreamReader(fileName);
        }
        TextWriter IProjectTools.GetResourceDocDataTextWriter(string fileName, FileAccess access, IServiceProvider provider) {
            return new StreamWriter(fileName, false);
        }
        Dictionary<string, string> IProjectTools.GetProjectResXFileNames(IDesignerHost host) {
            // Keyed by the path relative to the project folder, valued by the full path; culture-specific files
            // (Name.de.resx) and a form's own .resx beside its code file are not project resources.
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach(var item in items.AllFiles()) {
                string path = item.GetFileName(1);
                if(!string.Equals(Path.GetExtension(path), ".resx", StringComparison.OrdinalIgnoreCase)) continue;
                string stem = Path.GetFileNameWithoutExtension(path);
                if(stem.Contains('.')) continue;
                string directory = Path.GetDirectoryName(path);
                if(File.Exists(Path.Combine(directory, stem + ".cs")) || File.Exists(Path.Combine(directory, stem + ".vb"))) continue;
                result[GetRelativePath(path)] = path;
            }
            return result;
        }
        void IProjectTools.SetCustomToolForResXFile(string fileName, string toolName) {
            var item = FindItem(fileName);
            // Only the CustomTool property is recorded; no generator runs, so no designer file
            // appears as it would in Visual Studio.
            if(item != null) item.Properties.Item("CustomTool").Value = toolName;
        }
        IEnumerable<IPackage> IProjectTools.GetInstalledPackages() {
            return packages.ToArray();
        }
        /// <summary>
        /// Only records the id and version when the id is absent; ignoreDependencies and source are
        /// ignored, nothing is downloaded and the project file is unchanged, unlike a NuGet install
        /// in Visual Studio.
        /// </summary>
        void IProjectTools.InstallPackage(string packageId, string version, bool ignoreDependencies, string source) {
            if(!packages.Any(p => string.Equals(p.Id, packageId, StringComparison.OrdinalIgnoreCase)))
                packages.Add(new StandInPackage(packageId, version));
        }
        #endregion
        internal string GetRelativePath(string path) {
            path = Path.GetFullPath(path);
            if(InFolder(path))
                return path.Substring(Folder.Length + 1);
            return Path.GetFileName(path);
        }
        public override string ToString() { return Name; }
    }

    public sealed class FolderReference : IReference {
        public FolderReference(string include, string projectFolder = null) {
            // "Name, Version=1.0.0.0, Culture=neutral, PublicKeyToken=..." or a path to a .dll or a project (relative to the project's folder).
            var parts = include.Split(',').Select(p => p.Trim()).ToArray();
            string name = parts[0];
            if(name.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) || name.EndsWith("proj", StringComparison.OrdinalIgnoreCase)) {
                Path = projectFolder == null ? name : System.IO.Path.GetFullPath(System.IO.Path.Combine(projectFolder, name.Replace('\\', System.IO.Path.DirectorySeparatorChar)));
                name = System.IO.Path.GetFileNameWithoutExtension(name);
            }
            Name = Identity = name;
            Version = Part(parts, "Version") ?? string.Empty;
            PublicKeyToken = Part(parts, "PublicKeyToken");
            StrongName = !string.IsNullOrEmpty(PublicKeyToken) && PublicKeyToken != "null";
        }
        static string Part(string[] parts, string key) {
            var part = parts.FirstOrDefault(p => p.StartsWith(key + "=", StringComparison.OrdinalIgnoreCase));
            return part == null ? null : part.Substring(key.Length + 1);
        }
        public string Name { get; private set; }
        public string Identity { get; private set; }
        public string Version { get; private set; }
        public string PublicKeyToken { get; private set; }
        public bool StrongName { get; private set; }
        public string Path { get; private set; }
        public override string ToString() { return Name; }
    }

    public sealed class StandInPackage : IPackage {
        public StandInPackage(string id, string version) { Id = id; Version = version; }
        public string Id { get; private set; }
        public string Version { get; private set; }
    }

    sealed class FolderProjectItems : IProjectItems {
        public const string FolderKind = "{6BB5F8EF-4483-11D3-8BCF-00C04F8EC28C}";
        public const string FileKind = "{6BB5F8EE-4483-11D3-8BCF-00C04F8EC28C}";
        readonly FolderProject project;
        readonly string directory;
        internal FolderProjectItems(FolderProject project, string directory, IProjectItem parent) {
            this.project = project;
            this.directory = directory;
            Parent = parent;
        }
        IEnumerable<FolderProjectItem> Items {
            get {
                if(directory == null) yield break;
                var paths = Directory.GetDirectories(directory).Where(d => !IsBuildFolder(d)).OrderBy(d => d, StringComparer.OrdinalIgnoreCase)
                    .Concat(Directory.GetFiles(directory).Where(f => !string.Equals(f, project.FullName, StringComparison.OrdinalIgnoreCase)).OrderBy(f => f, StringComparer.OrdinalIgnoreCase));
                if(directory == project.Folder) paths = paths.Concat(project.Linked);
                foreach(var path in paths)
                    if(!project.Excluded.Contains(path)) yield return project.GetItem(path);
            }
        }
        bool IsBuildFolder(string path) {
            string name = Path.GetFileName(path);
            return directory == project.Folder && (name == "bin" || name == "obj" || name.StartsWith("."));
        }
        internal IEnumerable<FolderProjectItem> AllFiles() {
            foreach(var item in Items) {
                if(item.IsFolder) {
                    foreach(var child in ((FolderProjectItems)item.ProjectItems).AllFiles()) yield return child;
                }
                else yield return item;
            }
        }
        public int Count { get { return Items.Count(); } }
        public string Kind { get { return FolderKind; } }
        public IProjectItem Parent { get; private set; }
        public IProject ContainingProject { get { return project; } }
        public IProjectItem Item(object index) {
            var list = Items.ToList();
            if(index is int) return list[(int)index - 1];
            string name = Convert.ToString(index);
            var item = list.FirstOrDefault(i => string.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase));
            if(item == null) throw new ArgumentException("No project item named " + name, "index");
            return item;
        }
        /// <summary>
        /// Inclusion lives only in the project's Excluded and Linked sets in memory; the project
        /// file is never edited here, unlike Visual Studio.
        /// </summary>
        public IProjectItem AddFromFile(string fileName) {
            string path = Path.GetFullPath(fileName);
            if(!File.Exists(path)) throw new FileNotFoundException(null, path);
            project.Excluded.Remove(path);
            if(!project.InFolder(path) && !project.IsLinked(path))
                project.Linked.Add(path);
            return project.GetItem(path);
        }
        public IProjectItem AddFromFileCopy(string fileName) {
            string target = Path.Combine(directory, Path.GetFileName(fileName));
            File.Copy(fileName, target, false);
            return AddFromFile(target);
        }
        public IProjectItem AddFromDirectory(string sourceDirectory) {
            string target = Path.Combine(directory, Path.GetFileName(sourceDirectory.TrimEnd(Path.DirectorySeparatorChar)));
            if(!string.Equals(Path.GetFullPath(sourceDirectory).TrimEnd(Path.DirectorySeparatorChar), target, StringComparison.OrdinalIgnoreCase))
                CopyDirectory(sourceDirectory, target);
            project.Excluded.Remove(target);
            return project.GetItem(target);
        }
        static void CopyDirectory(string source, string target) {
            Directory.CreateDirectory(target);
            foreach(var file in Directory.GetFiles(source)) File.Copy(file, Path.Combine(target, Path.GetFileName(file)), false);
            foreach(var dir in Directory.GetDirectories(source)) CopyDirectory(dir, Path.Combine(target, Path.GetFileName(dir)));
        }
        public IProjectItem AddFolder(string name, string kind = null) {
            string path = Path.Combine(directory, name);
            if(Directory.Exists(path) && !project.Excluded.Contains(path)) throw new IOException("The folder " + name + " is already in the project.");
            Directory.CreateDirectory(path);
            project.Excluded.Remove(path);
            return project.GetItem(path);
        }
        /// <summary>
        /// The file is copied as it is, with no template parameters replaced, unlike Visual
        /// Studio's template expansion.
        /// </summary>
        public IProjectItem AddFromTemplate(string fileName, string name) {
            string target = Path.Combine(directory, name);
            File.Copy(fileName, target, false);
            return AddFromFile(target);
        }
        public IEnumerator GetEnumerator() {
            return Items.ToList().GetEnumerator();
        }
    }

    public sealed class FolderProjectItem : IProjectItem, IDocument, ITextDocument {
        readonly FolderProject project;
        readonly string path;
        readonly PropertyBag properties;
        string itemType;
        string customTool = string.Empty;
        uint copyToOutputDirectory;
        StringDocument document;
        internal FolderProjectItem(FolderProject project, string path) {
            this.project = project;
            this.path = path;
            properties = new PropertyBag(new Dictionary<string, Func<object>> {
                { "FullPath", () => IsFolder ? path + Path.DirectorySeparatorChar : path },
                { "LocalPath", () => path },
                { "FileName", () => Name },
                { "ItemType", () => ItemType },
                { "BuildAction", () => BuildAction },
                { "CustomTool", () => customTool },
                { "CopyToOutputDirectory", () => copyToOutputDirectory }
            }, SetProperty);
        }
        void SetProperty(string name, object value) {
            switch(name) {
                case "CustomTool": customTool = Convert.ToString(value); break;
                case "CopyToOutputDirectory": copyToOutputDirectory = Convert.ToUInt32(value); break;
                case "ItemType": itemType = Convert.ToString(value); break;
                case "BuildAction": itemType = BuildActionNames[Convert.ToInt32(value)]; break;
            }
        }
        static readonly string[] BuildActionNames = { "None", "Compile", "Content", "EmbeddedResource" };
        internal bool IsFolder { get { return Directory.Exists(path); } }
        string ItemType {
            get {
                if(itemType != null) return itemType;
                switch(Path.GetExtension(path).ToLowerInvariant()) {
                    case ".cs": case ".vb": return "Compile";
                    case ".resx": return "EmbeddedResource";
                    default: return "None";
                }
            }
        }
        int BuildAction { get { return Math.Max(0, Array.IndexOf(BuildActionNames, ItemType)); } }
        #region IProjectItem
        public string Name { get { return Path.GetFileName(path); } }
        public string Kind { get { return IsFolder ? FolderProjectItems.FolderKind : FolderProjectItems.FileKind; } }
        public short FileCount { get { return 1; } }
        public string GetFileName(short index) {
            if(index != 1) throw new ArgumentOutOfRangeException("index");
            return IsFolder ? path + Path.DirectorySeparatorChar : path;
        }
        public IProject ContainingProject { get { return project; } }
        public IProjectItems ProjectItems { get { return new FolderProjectItems(project, IsFolder ? path : null, this); } }
        public IProjectItems Collection {
            get {
                string parent = Path.GetDirectoryName(path);
                if(string.Equals(parent, project.Folder, StringComparison.OrdinalIgnoreCase) || !parent.StartsWith(project.Folder, StringComparison.OrdinalIgnoreCase))
                    return project.ProjectItems;
                return project.GetItem(parent).ProjectItems;
            }
        }
        public IProperties Properties { get { return properties; } }
        /// <summary>
        /// Always null here, where Visual Studio gives a code model for C# and Visual Basic files.
        /// </summary>
        public IFileCodeModel FileCodeModel { get { return null; } }
        public IDocument Document { get { return document != null ? this : null; } }
        public object Object { get { return this; } }
        /// <summary>
        /// viewKind is ignored: the text is read from disk on the first open and one window per
        /// item is reused, where Visual Studio opens the view named.
        /// </summary>
        public IWindow Open(string viewKind) {
            if(IsFolder) throw new InvalidOperationException(Name + " is a folder.");
            if(document == null) document = new StringDocument(File.ReadAllText(path));
            return ((StandInDTE)project.DTE).OpenDocument(this);
        }
        public void Save(string fileName) {
            if(document == null) return;
            File.WriteAllText(string.IsNullOrEmpty(fileName) ? path : fileName, document.Text);
        }
        /// <summary>
        /// Removal is kept in memory only and the file stays on disk, unlike Visual Studio, which
        /// takes the item out of the project file.
        /// </summary>
        public void Remove() {
            project.Linked.RemoveAll(p => string.Equals(p, path, StringComparison.OrdinalIgnoreCase));
            project.Excluded.Add(path);
        }
        public void Delete() {
            Remove();
            if(IsFolder) Directory.Delete(path, true);
            else File.Delete(path);
        }
        #endregion
        internal bool HasDocument { get { return document != null; } }
        internal string DocumentText { get { return document.Text; } }
        internal void CloseDocument(VsSaveChanges save) {
            if(save == VsSaveChanges.vsSaveChangesYes) Save(string.Empty);
            document = null;
        }
        #region IDocument, ITextDocument
        string IDocument.FullName { get { return path; } }
        ITextDocument IDocument.GetTextDocument() { return this; }
        void IDocument.Close(VsSaveChanges save) {
            var window = project.DTE.Windows.OfType<StandInWindow>().FirstOrDefault(w => w.ProjectItem == this);
            if(window != null) window.Close(save);
            else CloseDocument(save);
        }
        void IDocument.Save(string fileName) { Save(fileName); }
        ITextPoint ITextDocument.StartPoint { get { return new TextPoint(document, 0); } }
        ITextPoint ITextDocument.EndPoint { get { return new TextPoint(document, document.Text.Length); } }
        #endregion
        public override string ToString() { return Name; }
    }

    // The text of an open document and points into it (offsets from its start).
    sealed class StringDocument {
        public StringDocument(string text) { Text = text; }
        public string Text { get; set; }
    }
    sealed class TextPoint : IEditPoint {
        readonly StringDocument document;
        public TextPoint(StringDocument document, int offset) {
            this.document = document;
            AbsoluteCharOffset = offset;
        }
        public int AbsoluteCharOffset { get; private set; }
        public int Line { get { return document.Text.Substring(0, AbsoluteCharOffset).Count(c => c == '\n') + 1; } }
        int LineStart(int offset) { return document.Text.LastIndexOf('\n', Math.Max(0, offset - 1)) + 1; }
        public IEditPoint CreateEditPoint() { return new TextPoint(document, AbsoluteCharOffset); }
        int End(object pointOrCount) {
            var point = pointOrCount as ITextPoint;
            int end = point != null ? point.AbsoluteCharOffset : AbsoluteCharOffset + Convert.ToInt32(pointOrCount);
            return Math.Max(0, Math.Min(document.Text.Length, end));
        }
        /// <summary>
        /// flags is ignored here, where Visual Studio honors its replace options such as keeping
        /// markers or formatting the new text.
        /// </summary>
        public void ReplaceText(object pointOrCount, string text, int flags) {
            int end = End(pointOrCount);
            int start = Math.Min(AbsoluteCharOffset, end);
            document.Text = document.Text.Substring(0, start) + text + document.Text.Substring(Math.Max(AbsoluteCharOffset, end));
            AbsoluteCharOffset = start + text.Length;
        }
        public void Insert(string text) { ReplaceText(0, text, 0); }
        public void StartOfLine() { AbsoluteCharOffset = LineStart(AbsoluteCharOffset); }
        /// <summary>
        /// Does nothing here; Visual Studio reformats the text between the two points.
        /// </summary>
        public void SmartFormat(ITextPoint point) { }
        public string GetText(object pointOrCount) {
            int end = End(pointOrCount);
            int start = Math.Min(AbsoluteCharOffset, end);
            return document.Text.Substring(start, Math.Max(AbsoluteCharOffset, end) - start);
        }
    }

    sealed class CodeElementList : ICodeElements {
        public static readonly CodeElementList Empty = new CodeElementList();
        public int Count { get { return 0; } }
        public IEnumerator GetEnumerator() { return new ICodeElement[0].GetEnumerator(); }
    }

    // Named properties of a project or project item, read through getters; settable ones go through the setter.
    sealed class PropertyBag : IProperties {
        readonly Dictionary<string, Func<object>> getters;
        readonly Action<string, object> setter;
        public PropertyBag(Dictionary<string, Func<object>> getters, Action<string, object> setter = null) {
            this.getters = new Dictionary<string, Func<object>>(getters, StringComparer.OrdinalIgnoreCase);
            this.setter = setter;
        }
        public int Count { get { return getters.Count; } }
        public IProperty Item(object index) {
            string name = index is int ? getters.Keys.ElementAt((int)index - 1) : Convert.ToString(index);
            if(!getters.ContainsKey(name)) throw new ArgumentException("No property named " + name, "index");
            return new Property(this, getters.Keys.First(k => string.Equals(k, name, StringComparison.OrdinalIgnoreCase)));
        }
        public IEnumerator GetEnumerator() {
            return getters.Keys.Select(k => (IProperty)new Property(this, k)).ToList().GetEnumerator();
        }
        sealed class Property : IProperty {
            readonly PropertyBag bag;
            public Property(PropertyBag bag, string name) { this.bag = bag; Name = name; }
            public string Name { get; private set; }
            public object Value {
                get { return bag.getters[Name](); }
                set {
                    if(bag.setter == null) throw new InvalidOperationException(Name + " is read-only.");
                    bag.setter(Name, value);
                }
            }
            public override string ToString() { return Convert.ToString(Value); }
        }
    }

    // The project's .resx files read and written as XML through the framework's ResX reader and writer.
    sealed class ResXFileService : IIResXResourceService {
        readonly FolderProject project;
        public ResXFileService(FolderProject project) { this.project = project; }
        public IResourceReader GetResXResourceReader(string resXFullName, bool useResXDataNodes) {
            var reader = new ResXResourceReader(resXFullName) { UseResXDataNodes = useResXDataNodes, BasePath = Path.GetDirectoryName(resXFullName) };
            // Reading once here reports a file that is not ResX as an error at once.
            reader.GetEnumerator();
            return reader;
        }
        public IResourceWriter GetResXResourceWriter(string resXFullName) {
            return new ResXWriter(new ResXResourceWriter(resXFullName) { BasePath = Path.GetDirectoryName(resXFullName) }, resXFullName);
        }
        // Data nodes (file references and all) are written as the nodes they are, whichever AddResource they come through.
        // Mono's writer cannot write a file with no resources: such a file is written as the ResX headers alone.
        sealed class ResXWriter : IResourceWriter {
            readonly ResXResourceWriter writer;
            readonly string fileName;
            bool added;
            public ResXWriter(ResXResourceWriter writer, string fileName) { this.writer = writer; this.fileName = fileName; }
            public void AddResource(string name, object value) {
                added = true;
                var node = value as ResXDataNode;
                if(node == null) {
                    writer.AddResource(name, value);
                    return;
                }
                node.Name = name;
                writer.AddResource(node);
            }
            public void AddResource(string name, string value) { added = true; writer.AddResource(name, value); }
            public void AddResource(string name, byte[] value) { added = true; writer.AddResource(name, value); }
            public void Generate() {
                if(added) writer.Generate();
                else new XDocument(new XElement("root", Header("resmimetype", ResXResourceWriter.ResMimeType), Header("version", "2.0"),
                    Header("reader", typeof(ResXResourceReader).AssemblyQualifiedName), Header("writer", typeof(ResXResourceWriter).AssemblyQualifiedName))).Save(fileName);
            }
            static XElement Header(string name, string value) { return new XElement("resheader", new XAttribute("name", name), new XElement("value", value)); }
            public void Close() { if(added) writer.Close(); }
            public void Dispose() { if(added) writer.Dispose(); }
        }
        public object GetResXResourceValue(string resXFullName, string name) {
            return FolderProject.ReadResource(resXFullName, name);
        }
    }
}
