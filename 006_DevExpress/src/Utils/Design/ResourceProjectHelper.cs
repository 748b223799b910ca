/*
 * Provides design-time access to the active project's .resx files: it lists them, reads their
 * entries, writes imported image files into a chosen .resx, and copies or links those image files
 * into the project through the IDE interop layer. For loading, LoadProjectResXFiles gathers the
 * .resx paths (creating one if the project has none), GetResourceItemNamesFull parses each valid
 * file, and the results go to the view model. For writing, WriteImportedResources reads the
 * existing nodes, rewrites them, adds each imported file through AddFileToProject, appends
 * ResXFileRef nodes, then rereads the file to report the new entries. The resx service, DTE,
 * active project and code provider are resolved on first use and then cached in fields.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop;
using System.Globalization;
using System.Security;
using System.ComponentModel.Design;
using System.IO;
using System.Resources;
using System.CodeDom.Compiler;
using DevExpress.Data.Utils.Registry;
using DevExpress.Data.Internal;
using System.Reflection;
using System.Resources.Tools;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using DevExpress.Data.Design;
using DevExpress.Data.Utils;
using DevExpress.Utils.Internal.Resources;
using DevExpress.Utils.Svg;
namespace DevExpress.Utils.Design {
    /// <summary>
    /// Implements the resource and image helper contracts over the active project. Because the
    /// project and services are cached on first use, one instance keeps working against the project
    /// that was active at that moment.
    /// </summary>
    public class ResourceProjectHelper : ResourceProjectHelperBase, IResourceProjectHelper, IResourceImageProjectHelper {
        /// <summary>
        /// Name used when GetProjectResXFileNames must generate a .resx for a project that has
        /// none; GenerateResource appends it directly to ActiveProjectPath.
        /// </summary>
        public const string EmptyResourceFileName = "Resource1.resx";
        /// <summary>
        /// Default folder name for files copied into the project; GetProjectBehavior replaces it
        /// with the registry value ResourcesFolderName only when that value passes its name checks.
        /// </summary>
        public const string ResourceFolderName = "Resources";
        /// <summary>
        /// Custom tool assigned by AddResXFileToProject to each .resx it adds.
        /// </summary>
        public const string ToolName = "ResXFileCodeGenerator";

        private IIResXResourceService resxService;
        private IDTE dte;
        private IProject activeProject;
        /// <summary>
        /// Filled on the first read of CodeProvider; once set, the DTE is not asked again.
        /// </summary>
        internal CodeDomProvider codeDomProviderCore;

        internal ResourceProjectHelper(IServiceProvider provider)
            : this(provider, null) {
        }
        /// <summary>
        /// Project items and item collections whose Kind parses to this Guid are treated as
        /// folders; other kinds fall back to the project root. new Guid(Kind) throws when Kind is
        /// not a Guid string.
        /// </summary>
        private readonly Guid FolderGuid = new Guid("{6BB5F8EF-4483-11D3-8BCF-00C04F8EC28C}");
        internal ResourceProjectHelper(IServiceProvider provider, SvgImageEditorViewModel model)
            : base(provider, model) {
        }
        IIResXResourceService ResXService {
            get {
                // Created through GetOrCreateIResXResourceService, so it needs ActiveProject to be
                // resolvable on first use.
                return resxService ?? (resxService = GetOrCreateIResXResourceService(ServiceProvider));
            }
        }
        IDTE DTE { get { return dte ?? (dte = VisualStudioInterop.GetService<IDTE>(ServiceProvider)); } }
        /// <summary>
        /// Prefers the project that contains the IProjectItem offered by the service provider and
        /// falls back to the IDE's active project. A null result is not cached, so the lookup runs
        /// again on the next access.
        /// </summary>
        IProject ActiveProject {
            get {
                if(activeProject == null) {
                    IProjectItem projItem = VisualStudioInterop.GetService<IProjectItem>(ServiceProvider);
                    activeProject = (projItem != null) ? projItem.ContainingProject : VisualStudioInterop.GetActiveProject();
                }
                return activeProject;
            }
        }
        public IReferenceService ReferenceService{
            // Looked up on every access rather than cached.
            get{ return ServiceProvider.GetService(typeof(IReferenceService)) as IReferenceService; }
        }
        /// <summary>
        /// Fills the handler with the first candidate resource type name and then tries to resolve
        /// it. Any resolution error is swallowed and leaves ResourceType as it was. A missing type
        /// service gives a null type.
        /// </summary>
        public void RequestProjectResourceType(IProjectChangeSetHandler handler) {
            ITypeResolutionService typeResolutionService = EnsureService<ITypeResolutionService>();
            handler.ResourceTypeString = FindProjResourceTypeName(false);
            try {
                handler.ResourceType = typeResolutionService != null ? typeResolutionService.GetType(handler.ResourceTypeString) : null;
            }
            catch {
            }
        }
        public IIResXResourceService GetOrCreateIResXResourceService(IServiceProvider serviceProvider) {
            // The service comes from the active project's tools, with this helper passed in so the
            // service can call back into it.
            return ActiveProject.Tools.GetOrCreateResXResourceService((IResourceProjectHelper) this, serviceProvider);
        }
        /// <summary>
        /// Resolves resXName as a component reference name through the IReferenceService. When that
        /// service is absent, the view model receives null.
        /// </summary>
        public void LoadValueFromResX(string fullResXFilePath, string resXName, string resXFilePath, string customNamespace){
            object image = ReferenceService?.GetReference(resXName);
            ViewModel.LoadedValueFromResX(image);
        }
        /// <summary>
        /// Runs in a fixed order. It first collects the .resx paths, generating Resource1.resx when
        /// there are none. Next it parses every valid file. Finally it reads which file and entry
        /// the current value came from, so the view model can preselect them.
        /// </summary>
        public void LoadProjectResXFiles(object value){
            var resXFiles = GetProjectResXFileNames(true);
            var dictionary = GetResourceItemNamesFull(resXFiles.Values.ToArray());
            var selectedResource = GetSelectedResource(value);
            var selectedResourceItem = GetSelectedResourceItem(value);
            ViewModel.InitializeResources(resXFiles, dictionary, selectedResource, selectedResourceItem);
        }
        /// <summary>
        /// Returns the first file name of the ResXProjectItem recorded in the value's design-time
        /// global object description. It returns an empty string when the value, the DTE, the
        /// description or the item is missing, or when the item has no files.
        /// </summary>
        string GetSelectedResource(object value){
            if(value == null)
                return string.Empty;
            IGlobalObjectDescriptionAttribute globalObject = DTE?.Tools.GetGlobalObjectDescriptionAttribute(value);
            if(globalObject == null)
                return string.Empty;
            IProjectItem resXProjectItem = VisualStudioInterop.GetProjectItem(globalObject.CustomData["ResXProjectItem"]);
            if(resXProjectItem != null){
                if(resXProjectItem.FileCount > 0)
                    return resXProjectItem.GetFileName(1).ToString();
                return string.Empty;
            }
            return string.Empty;
        }
        /// <summary>
        /// Reads the entry name stored under ResourceName in the value's global object description,
        /// or returns an empty string when the value, DTE or description is missing.
        /// </summary>
        string GetSelectedResourceItem(object value){
            if(value == null)
                return string.Empty;
            IGlobalObjectDescriptionAttribute globalObject = DTE?.Tools.GetGlobalObjectDescriptionAttribute(value);
            if(globalObject == null)
                return string.Empty;
            return globalObject.CustomData["ResourceName"].ToString();
        }
        /// <summary>
        /// Looks up the DTE afresh instead of using the cached field. It reads the ObjectType
        /// property by reflection from whatever object is stored under ResXGlobalObject. It returns
        /// null when the DTE, the description or that property is missing.
        /// </summary>
        public ResourceInfo GetSelectedResourceInfo(object selectedImage) {
            IDTE dte = VisualStudioInterop.GetService<IDTE>(ServiceProvider);
            if(dte != null) {
                IGlobalObjectDescriptionAttribute globalObject = dte.Tools.GetGlobalObjectDescriptionAttribute(selectedImage);
                if(globalObject != null) {
                    object globalDataObj = globalObject.CustomData["ResXGlobalObject"];
                    Type globalDataType = globalDataObj.GetType();
                    PropertyInfo propInfo = globalDataType.GetProperty("ObjectType");
                    if (propInfo != null) {
                        Type objectType = (Type)propInfo.GetValue(globalDataObj, null);
                        string resourcename = globalObject.CustomData["ResourceName"] as string; ;
                        return new ResourceInfo { ResourceName = resourcename, ResourceType = objectType };
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Opened through the active project's tools for reading, with this helper's service
        /// provider.
        /// </summary>
        public TextReader GetTextReader(string fileName) {
            return ActiveProject.Tools.GetDocDataTextReader(fileName, FileAccess.Read, ServiceProvider);
        }
        /// <summary>
        /// Write-side counterpart of GetTextReader, opened through the active project's tools.
        /// </summary>
        public TextWriter GetTextWriter(string fileName) {
            return ActiveProject.Tools.GetResourceDocDataTextWriter(fileName, FileAccess.Write, ServiceProvider);
        }
        /// <summary>
        /// Keys are the names that EnumerateProjResourceTypeNames turns into type names; values are
        /// the paths handed to the resx readers and writers. With no project, an empty dictionary
        /// is returned.
        /// </summary>
        public Dictionary<string, string> GetProjectResXFileNames(bool generateEmptyIfNone = false) {
            if(ActiveProject == null) {
                return new Dictionary<string, string>();
            }
            Dictionary<string, string> resXFilePaths = ActiveProject.Tools.GetProjectResXFileNames(EnsureService<IDesignerHost>());
            // The generated value can be null when ActiveProjectPath is empty, because
            // GenerateResource then writes nothing and returns null.
            if (generateEmptyIfNone && resXFilePaths.Count == 0) // create Empty.resx if no ResX in the project
                resXFilePaths.Add(EmptyResourceFileName, GenerateResource(EmptyResourceFileName));
            return resXFilePaths;
        }

        /// <summary>
        /// The file is added to the project first, so the custom tool can then be set on an item
        /// the project already contains.
        /// </summary>
        internal void AddResXFileToProject(string fullName) {
            ActiveProject.ProjectItems.AddFromFile(fullName);
            ActiveProject.Tools.SetCustomToolForResXFile(fullName, ToolName);
        }

        #region AddFileToProject

        /// <summary>
        /// Always passes copyIfExists as false, so a file already known to the project is linked or
        /// added in place instead of duplicated.
        /// </summary>
        public string AddFileToProject(string sourceFilePath) {
            return AddFileToProjectCore(sourceFilePath, false);
        }

        /// <summary>
        /// Returns the path that a ResXFileRef should point to. That is the source path when the
        /// project's registry behavior is AddNone, when the file is already in this project, or
        /// when it was added in place. Otherwise it is the path of the copy made for the project.
        /// </summary>
        string AddFileToProjectCore(string sourceFilePath, bool copyIfExists) {
            if (string.IsNullOrEmpty(sourceFilePath)) {
                // Null and empty paths both raise ArgumentNullException.
                throw new ArgumentNullException("sourceFilePath");
            }
            string sourceFileFullPath = Path.GetFullPath(sourceFilePath);
            if (!File.Exists(sourceFileFullPath)) {
                throw new FileNotFoundException("File not found");
            }

            // Filled from the registry for this project kind. For a null or miscellaneous project
            // it stays AddNone, so the method returns before touching the project.
            ResourcesFolderBehavior behavior = ResourcesFolderBehavior.AddNone;
            string resourcesFolderName = ResourceFolderName;
            GetProjectBehavior(ActiveProject, ref behavior, ref resourcesFolderName);

            if (behavior == ResourcesFolderBehavior.AddNone)
                return sourceFileFullPath;

            IProjectItem existingProjectItem = null;
            try {
                // Non-critical lookup failures are treated as the file not being in the solution.
                existingProjectItem = ActiveProject.DTE.Solution.FindProjectItem(sourceFileFullPath);
            }
            catch (Exception ex) {
                if (ProjectUtilities.IsCriticalException(ex))
                    throw;
            }
            // The item must belong to the active project itself; a match in another project of the
            // solution falls through to the folder checks below.
            if (existingProjectItem != null && existingProjectItem.ContainingProject == ActiveProject) {
                // The target project alredy includes the file.
                // In this situation, a more suitable behavior is 
                // to add a link to this file rather than creating a copy of it.
                if (copyIfExists)
                    return CopyFileWithinProject(ActiveProject, sourceFileFullPath, existingProjectItem.Collection);
                try {
                    // Adding a file that is already in the project may fail. Non-critical errors
                    // are ignored and the source path is still returned.
                    ActiveProject.ProjectItems.AddFromFile(sourceFileFullPath);
                }
                catch (Exception ex) {
                    if (ProjectUtilities.IsCriticalException(ex))
                        throw;
                }
                return sourceFileFullPath;
            }

            string destinationFilePath;

            // The source file is inside the project folder tree.
            if (IsSubdirectoryOf(Path.GetDirectoryName(sourceFileFullPath), GetProjectDirectory(ActiveProject))) {
                // Create a link to the file.
                // This is a more suitable behavior because these files are already next to the project.
                if (copyIfExists)
                    return CopyFileWithinProject(ActiveProject, sourceFileFullPath, Path.GetDirectoryName(sourceFileFullPath));
                // The file is added where it is, without copying, and the returned name is the
                // item's file with the source extension.
                IProjectItem item = ActiveProject.ProjectItems.AddFromFile(sourceFileFullPath);
                SetBuildAction(item);
                destinationFilePath = GetFileNameFromProjectItem(item, Path.GetExtension(sourceFileFullPath));
            }
            else {
                //The source file is outside the project folder tree.
                //Add the file to the project always.
                destinationFilePath = AddOutsideFileToProject(ActiveProject, null, sourceFileFullPath, behavior, resourcesFolderName, false);
                if (destinationFilePath == null)
                    return null;
            }
            // Only checked in debug builds; release builds return the path unchecked.
            Debug.Assert(File.Exists(destinationFilePath));
            return destinationFilePath;
        }

        /// <summary>
        /// Appends the platform separator so that folder paths compare as whole segments; for
        /// example, C:\P\Res becomes C:\P\Res\. Null or empty input is returned unchanged.
        /// </summary>
        string EnsureBackslash(string filePath) {
            if (!String.IsNullOrEmpty(filePath)) {
                if (!filePath.EndsWith(Path.DirectorySeparatorChar.ToString()))
                    return filePath + Path.DirectorySeparatorChar;
            }
            return filePath;
        }

        /// <summary>
        /// Walks directory1 up through its parents while it is not shorter than directory2,
        /// comparing case-insensitively, so a directory counts as a subdirectory of itself. For
        /// example, C:\P\Res\Img against C:\P tries C:\P\Res\Img, then C:\P\Res, then C:\P and
        /// returns true. C:\Other against C:\P stops at C:\ because it is shorter, and returns
        /// false.
        /// </summary>
        static bool IsSubdirectoryOf(string directory1, string directory2) {

            directory1 = Path.GetFullPath(directory1);
            directory2 = Path.GetFullPath(directory2);

            while (directory1.Length >= directory2.Length) {
                if (directory1.Equals(directory2, StringComparison.InvariantCultureIgnoreCase))
                    return true;
                string parent = Path.GetDirectoryName(directory1);
                // The root has no parent, which ends the walk.
                if (parent == null)
                    break;
                directory1 = parent;
            }

            return false;
        }


        #region Project Folder Aaccess
        /// <summary>
        /// An empty string stands for "no usable directory": a null project, a project without
        /// FullName, or a miscellaneous project.
        /// </summary>
        string GetProjectDirectory(IProject project) {
            if (project == null || String.IsNullOrEmpty(project.FullName) || IsMiscellaneousProject(project)) {
                return String.Empty;
            }
            return Path.GetFullPath(Path.GetDirectoryName(project.FullName));
        }


        string GetFileNameFromFolderProjectItem(IProjectItem projectItem) {
            // For folder items the first file name is the folder path; any other kind yields an
            // empty string.
            return (string)(FolderGuid.Equals(new Guid(projectItem.Kind)) ? projectItem.GetFileName(1) : string.Empty);
        }

        /// <summary>
        /// Resolves the disk path behind a folder collection. If the parent is the project, the
        /// path is the project directory; if the parent is a folder item, it is that folder's path.
        /// Non-folder collections and collections without a parent give null.
        /// </summary>
        string GetFolderNameFromProjectItems(IProjectItems projectItems) {
            if (!FolderGuid.Equals(new Guid(projectItems.Kind))) {
                return null;
            }
            if (projectItems.Parent is IProject) {
                return GetProjectDirectory((IProject) projectItems.Parent);
            }
            if (projectItems.Parent != null) {
                return GetFileNameFromFolderProjectItem(projectItems.Parent);
            }
            return null;
        }

        /// <summary>
        /// When the destination collection is not a folder, both the target collection and the
        /// target path are switched to the project root.
        /// </summary>
        string CopyFileWithinProject(IProject project, string sourceFilePath, IProjectItems destinationFolder) {
            string folderPath;
            if (FolderGuid.Equals(new Guid(destinationFolder.Kind))) {
                folderPath = GetFolderNameFromProjectItems(destinationFolder);
            }
            else {
                folderPath = GetProjectDirectory(project);
                destinationFolder = project.ProjectItems;
            }
            return CopyFileWithinProjectHelper(project, sourceFilePath, destinationFolder, folderPath);
        }

        IProjectItems FindProjectItemsForFolderPath(IProject project, string folderPathToFind) {
            // The target is normalized to a full path with a trailing separator, in the same form
            // the helper builds for each folder it visits.
            return FindProjectItemsForFolderPathHelper(project.ProjectItems, EnsureBackslash(Path.GetFullPath(folderPathToFind)));
        }

        /// <summary>
        /// Depth-first search for the folder collection whose full path equals the target, compared
        /// case-insensitively. The collection passed in is checked before its children, and the
        /// first match is returned.
        /// </summary>
        IProjectItems FindProjectItemsForFolderPathHelper(IProjectItems projectItemsTree, string fullFolderPathToFind) {

            if (FolderGuid.Equals(new Guid(projectItemsTree.Kind)) &&
                EnsureBackslash(Path.GetFullPath(GetFolderNameFromProjectItems(projectItemsTree))).Equals(fullFolderPathToFind, StringComparison.InvariantCultureIgnoreCase)) {
                return projectItemsTree;
            }

            foreach (IProjectItem projectItem in projectItemsTree) {
                // Recurses into every child item's own collection, so nested folders at any depth
                // are found.
                var projectItems = FindProjectItemsForFolderPathHelper(projectItem.ProjectItems, fullFolderPathToFind);
                if (projectItems != null) {
                    return projectItems;
                }
            }

            return null;
        }

        #endregion
        #region CopyUtil

        /// <summary>
        /// Appends a counter even when the base name is free: logo.png becomes logo1.png, or
        /// logo2.png when logo1.png already exists on disk or in the given project folder. A name
        /// conflicts if it is found either in the folder's project items (when a folder is given)
        /// or on disk.
        /// </summary>
        string MakeUniqueFileName(IProjectItems parentFolder, string parentFolderPath, string baseFileName) {
            int counter = 1;
            string destinationFilePath;
            while (true) {
                destinationFilePath = Path.Combine(parentFolderPath, Path.GetFileNameWithoutExtension(baseFileName) + counter + Path.GetExtension(baseFileName));
                bool noConflicts = true;
                if (parentFolder != null && QueryProjectItems(parentFolder, Path.GetFileName(destinationFilePath)) != null) {
                    noConflicts = false;
                }
                else if (File.Exists(destinationFilePath)) {
                    noConflicts = false;
                }
                if (noConflicts)
                    break;
                counter++;
            }
            return destinationFilePath;
        }

        /// <summary>
        /// Returns null instead of throwing when the name is not found; only critical exceptions
        /// escape.
        /// </summary>
        static IProjectItem QueryProjectItems(IProjectItems projectItems, string name) {
            try {
                return projectItems.Item(name);
            }
            catch (Exception ex) {
                if (ProjectUtilities.IsCriticalException(ex))
                    throw;
            }
            return null;
        }


        /// <summary>
        /// The folder collection found by path can be null; MakeUniqueFileName then checks for
        /// conflicts only on disk.
        /// </summary>
        private string CopyFileWithinProject(IProject project, string sourceFilePath, string destinationFolderPath) {
            IProjectItems destinationFolder = FindProjectItemsForFolderPath(project, destinationFolderPath);
            return CopyFileWithinProjectHelper(project, sourceFilePath, destinationFolder, destinationFolderPath);
        }
        /// <summary>
        /// Returns null when the folder path, project or source is missing. Otherwise it copies the
        /// file under a name that does not exist yet, so File.Copy never has to overwrite. The copy
        /// is added through the project root's collection, and the build action is set.
        /// </summary>
        string CopyFileWithinProjectHelper(IProject project, string sourceFilePath, IProjectItems destinationFolder, string destinationFolderPath) {
            if (String.IsNullOrEmpty(destinationFolderPath) || project == null || string.IsNullOrEmpty(sourceFilePath)) {
                return null;
            }
            string destinationFilePath = MakeUniqueFileName(destinationFolder, destinationFolderPath, Path.GetFileName(sourceFilePath));
            File.Copy(sourceFilePath, destinationFilePath);
            IProjectItem item = project.ProjectItems.AddFromFile(destinationFilePath);
            SetBuildAction(item);
            return GetFileNameFromProjectItem(item, Path.GetExtension(destinationFilePath));
        }
        #endregion CopyUtil

        #region BuildAction
        /// <summary>
        /// Case-insensitive linear search over the item's properties; a null item, null properties
        /// or no match gives null.
        /// </summary>
        static IProperty GetProjectItemProperty(IProjectItem item, string propertyName) {
            if (item == null || item.Properties == null)
                return null;
            foreach (IProperty property in item.Properties) {
                if (property.Name.Equals(propertyName, StringComparison.InvariantCultureIgnoreCase))
                    return property;
            }
            return null;
        }
        /// <summary>
        /// Items without a BuildAction property are left as they are.
        /// </summary>
        static void SetBuildAction(IProjectItem item) {
            IProperty buildAction = GetProjectItemProperty(item, "BuildAction");
            if (buildAction == null)
                return;
            buildAction.Value = 0;
        }

        /// <summary>
        /// Resets both outputs to their defaults and then reads overrides from the LocalMachine
        /// registry under the DTE root, Projects, then the project kind. A behavior is kept only if
        /// it is a defined enum value. A folder name is kept only if it is non-empty, at most 40
        /// characters, and free of invalid path characters and the listed characters. For example,
        /// "My Images" is accepted, while "Img/Icons" leaves "Resources" in place. Non-critical
        /// errors leave the defaults.
        /// </summary>
        void GetProjectBehavior(IProject project, ref ResourcesFolderBehavior behavior, ref string resourcesFolderName) {
            behavior = ResourcesFolderBehavior.AddNone;
            resourcesFolderName = ResourceFolderName;

            if (project == null)
                return;

            if (IsMiscellaneousProject(project))
                return;

            try {
                string dteRegistryRoot = project.DTE.RegistryRoot;
                string projectKindPath = Path.Combine(dteRegistryRoot, "Projects", project.Kind);

                char[] invalidFolderNameChars = "\"/?:&\\*<>|#%".ToCharArray();

                ResourcesFolderBehavior folderBehavior = SafeRegistry.GetValue<ResourcesFolderBehavior>(SafeRegistry.Hive.LocalMachine, projectKindPath, "ResourcesFolderBehavior", ResourcesFolderBehavior.AddNone);
                string folderNameForIncludedItems = SafeRegistry.GetValue<string>(SafeRegistry.Hive.LocalMachine, projectKindPath, "ResourcesFolderName", resourcesFolderName);
                if (Enum.IsDefined(typeof(ResourcesFolderBehavior), folderBehavior))
                    behavior = folderBehavior;
                if (!String.IsNullOrEmpty(folderNameForIncludedItems) && folderNameForIncludedItems.Length <= 40 &&
                    folderNameForIncludedItems.IndexOfAny(Path.GetInvalidPathChars()) < 0 && folderNameForIncludedItems.IndexOfAny(invalidFolderNameChars) < 0)
                    resourcesFolderName = folderNameForIncludedItems;
            }
            catch (Exception ex) {
                if (ProjectUtilities.IsCriticalException(ex))
                    throw;
                return;
            }
        }

        /// <summary>
        /// Returns the first of the item's files, counted from 1, whose extension matches
        /// case-insensitively; if none matches, it returns the first file.
        /// </summary>
        string GetFileNameFromProjectItem(IProjectItem projectItem, string expectedExtension) {
            short fileCount = projectItem.FileCount;
            for (short i = 1; i <= fileCount; ++i) {
                string fileName = projectItem.GetFileName(i);
                if (Path.GetExtension(fileName).Equals(expectedExtension, StringComparison.InvariantCultureIgnoreCase))
                    return fileName;
            }
            return projectItem.GetFileName(1);
        }
        #endregion BuildAction

        #region AddOutsideFileToProject
        /// <summary>
        /// With no destination folder, as for AddNone or an unknown behavior, the source path is
        /// returned and the project is untouched. Otherwise the file is copied into the folder. If
        /// that copy fails because the name is already taken on disk or in the folder, the file is
        /// copied again under a numbered name. Any other failure is rethrown.
        /// </summary>
        string AddOutsideFileToProject(IProject project, IProjectItem resXProjectItem, string fullSourceFilePath, ResourcesFolderBehavior behavior, string resourcesFolderName, bool copyIfExists) {
            string sourceFileName = Path.GetFileName(fullSourceFilePath);

            IProjectItems destinationFolder = null;
            string destinationFolderPath = null;
            GetDestinationFolder(project, resXProjectItem, behavior, resourcesFolderName, ref destinationFolder, ref destinationFolderPath);
            if (destinationFolder == null)
                return fullSourceFilePath;

            try {
                IProjectItem projectItem = destinationFolder.AddFromFileCopy(fullSourceFilePath);
                SetBuildAction(projectItem);
                return GetFileNameFromProjectItem(projectItem, Path.GetExtension(fullSourceFilePath));
            }
            catch (Exception ex) {
                if (ProjectUtilities.IsCriticalException(ex))
                    throw;
                string destinationFilePath = Path.Combine(destinationFolderPath, sourceFileName);
                bool destinationFileExists = File.Exists(destinationFilePath);
                IProjectItem destinationProjectItem = QueryProjectItems(destinationFolder, sourceFileName);
                bool destinationProjectItemExists = destinationProjectItem != null;
                if (destinationFileExists || destinationProjectItemExists) {
                    // An existing project item decides the target collection; a file present only
                    // on disk decides the target path instead.
                    if (destinationProjectItemExists)
                        return CopyFileWithinProject(project, fullSourceFilePath, destinationProjectItem.Collection);
                    else
                        return CopyFileWithinProject(project, fullSourceFilePath, Path.GetDirectoryName(destinationFilePath));
                }
                else {
                    throw;
                }
            }
        }
        /// <summary>
        /// Starts from null outputs, so an unlisted behavior leaves no destination. AddToSameFolder
        /// and SameAsResXFile both map to the project root collection and directory.
        /// </summary>
        void GetDestinationFolder(IProject project, IProjectItem resXProjectItem, ResourcesFolderBehavior behavior, string resourcesFolderName,
            ref IProjectItems destinationProjectItems, ref string destinationPath) {
            destinationProjectItems = null;
            destinationPath = null;
            switch (behavior) {
                case ResourcesFolderBehavior.AddToResourcesFolder:
                    GetOrCreateResourcesFolder(project, resourcesFolderName, ref destinationProjectItems, ref destinationPath);
                    break;
                case ResourcesFolderBehavior.AddToSameFolder:
                case ResourcesFolderBehavior.SameAsResXFile:
                    destinationProjectItems = project.ProjectItems;
                    destinationPath = GetProjectDirectory(project);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Looks for a top-level item with the folder name. An item of any other kind sends files
        /// to the project root. A directory that exists on disk but not in the project is added,
        /// and the files that came in with it are removed again. Otherwise a new folder is created;
        /// if that throws, or no folder results, the project root is used.
        /// </summary>
        void GetOrCreateResourcesFolder(IProject project, string resourcesFolderName, ref IProjectItems resourcesFolderProjectItems, ref string resourcesFolderPath) {
            bool useProjectDirectory = false;
            IProjectItem existingItem = QueryProjectItems(project.ProjectItems, resourcesFolderName);
            if (existingItem != null) {
                if (!FolderGuid.Equals(new Guid(existingItem.Kind))) {
                    useProjectDirectory = true;
                }
            }
            if (existingItem == null && !useProjectDirectory) {
                resourcesFolderPath = Path.Combine(GetProjectDirectory(project), resourcesFolderName);
                if (Directory.Exists(resourcesFolderPath)) {
                    existingItem = project.ProjectItems.AddFromDirectory(resourcesFolderPath);
                    // We don't want to add files from disk to the project, if the folder is already added
                    foreach (IProjectItem item in existingItem.ProjectItems) {
                        try {
                            item.Remove();
                        }
                        catch (Exception ex) {
                            if (ProjectUtilities.IsCriticalException(ex))
                                throw;
                        }
                    }
                }
                else { // Actually, AddFolder method doesn't throw, it returns null
                    try {
                        existingItem = project.ProjectItems.AddFolder(resourcesFolderName);
                    }
                    catch (Exception) {
                        useProjectDirectory = true;
                    }
                }
            }
            // Both fallbacks end here, so the caller always receives a collection and a path.
            if (useProjectDirectory || existingItem == null) {
                resourcesFolderProjectItems = project.ProjectItems;
                resourcesFolderPath = GetProjectDirectory(project);
            }
            else {
                resourcesFolderProjectItems = existingItem.ProjectItems;
                resourcesFolderPath = GetFileNameFromFolderProjectItem(existingItem);
            }
        }
        #endregion AddOutsideFileToProject
        /// <summary>
        /// Keys are the .resx paths as passed in, and files that fail IsResXValid are left out.
        /// Dictionary.Add throws if the same path appears twice in the input.
        /// </summary>
        public Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> GetResourceItemNamesFull(string[] resources) {
            var existingResourcesCore = new Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>>();
            foreach (string r in resources) {
                Dictionary<string, DeliveredResourceInfoWithType> existingResources;
                if (TryGetResourceItemNames(r, out existingResources)) {
                    existingResourcesCore.Add(r, existingResources);
                }
            }
            return existingResourcesCore;
        }

        /// <summary>
        /// Opens the file once to validate it and then again to read it. For duplicate node names
        /// the first one wins. Each entry records the resolved value type, a generated name in
        /// File.Entry form and the referenced file name, if any. An invalid file returns false with
        /// an empty dictionary.
        /// </summary>
        public bool TryGetResourceItemNames(string resxName, out Dictionary<string, DeliveredResourceInfoWithType> existingResources) {
            existingResources = new Dictionary<string, DeliveredResourceInfoWithType>();
            if (!IsResXValid(resxName)) {
                return false;
            }
            using (IResourceReader reader = ResXService.GetResXResourceReader(resxName, true)) {
                foreach (DictionaryEntry node in reader) {
                    ResXDataNode dataNode = (ResXDataNode)node.Value;
                    if (!existingResources.ContainsKey(dataNode.Name)) {
                        Type type = GetResXdataNodeValueType(dataNode);
                        var name = GetValidName(resxName, dataNode);
                        existingResources.Add(dataNode.Name, new DeliveredResourceInfoWithType(type, name, dataNode.FileRef?.FileName));
                    }
                }
            }
            return true;
        }

        string GetValidName(string resxName, ResXDataNode resXdataNode) {
            // For example, Images.resx with entry logo gives Images.logo; each part goes through
            // MakeValidIdentifier first, which can change names the code provider does not accept.
            return String.Format(CultureInfo.InvariantCulture, "{0}.{1}", MakeValidIdentifier(Path.GetFileNameWithoutExtension(resxName)), MakeValidIdentifier(resXdataNode.Name));
        }

        Type GetResXdataNodeValueType(ResXDataNode resXdataNode) {
            ITypeResolutionService tr = (ITypeResolutionService)ServiceProvider.GetService(typeof(ITypeResolutionService));
            // The type name is resolved through the designer's type resolution service and then
            // mapped to a known type by SafeTypeResolver.
            return SafeTypeResolver.GetKnownUserType(resXdataNode.GetValueTypeName(tr), false);
        }

        /// <summary>
        /// A file counts as valid when a reader can be opened on it. Non-critical failures return
        /// false, and the reader is disposed in both cases.
        /// </summary>
        public bool IsResXValid(string resxName) {
            IResourceReader reader = null;
            try {
                reader = ResXService.GetResXResourceReader(resxName, true);
            }
            catch (Exception ex) {
                if (ProjectUtilities.IsCriticalException(ex))
                    throw;
                return false;
            }
            finally {
                reader?.Dispose();
            }
            return true;
        }

        public string GenerateResource(string resourceFileName) {
            // No separator is inserted, so this relies on the project's FullPath value ending with
            // one. An empty project path yields null, and nothing is written.
            string resxPath = !String.IsNullOrEmpty(ActiveProjectPath) ? ActiveProjectPath + resourceFileName : null;

            if (resxPath != null) {
                // Generate writes the file with no entries, after which it is added to the project
                // with the generator tool.
                using (var writer = ResXService.GetResXResourceWriter(resxPath)) {
                    writer.Generate();
                }
                AddResXFileToProject(resxPath);
            }
            return resxPath;
        }

        /// <summary>
        /// For each target .resx with at least one import, the file's contents are rewritten: every
        /// existing node first, then one ResXFileRef node per imported file. Every key of
        /// importedResources must exist in resXFilePathsCore, or the indexer throws. Files that
        /// fail validation are skipped. New entries are then merged into existingResourcesCore
        /// under the .resx path.
        /// </summary>
        public void WriteImportedResources(Dictionary<string, Dictionary<string, ImportedResourceInfo>> importedResources,
            Dictionary<string, string> resXFilePathsCore,
            Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> existingResourcesCore, string selectedResource) {
            if(importedResources == null)
                return;
            foreach (var file in importedResources) {
                var importedResourcesForResX = file.Value;
                if(importedResourcesForResX == null || importedResourcesForResX.Count == 0)
                    continue;
                string destinationResxPath = resXFilePathsCore[file.Key];
                Dictionary<string, DeliveredResourceInfoWithType> existingResources;
                if (TryGetResourceItemNames(destinationResxPath, out existingResources)) {
                    // Case-insensitive, so keys such as Logo and logo count as the same name, and
                    // GetUniqueName gives the second one a numbered key.
                    Dictionary<string, ResXDataNode> resourcesForWriting = new Dictionary<string, ResXDataNode>(StringComparer.InvariantCultureIgnoreCase);
                    using (IResourceReader reader = ResXService.GetResXResourceReader(destinationResxPath, true)) {
                        foreach (DictionaryEntry node in reader) {
                            string uniqueName = GetUniqueName((string)node.Key, resourcesForWriting.Keys);
                            ResXDataNode dataNode = (ResXDataNode)node.Value;
                            resourcesForWriting.Add(uniqueName, dataNode);
                        }
                    }
                    using (IResourceWriter writer = ResXService.GetResXResourceWriter(destinationResxPath)) {
                        if (writer != null) {
                            foreach (KeyValuePair<string, ResXDataNode> resource in resourcesForWriting) {
                                // Existing nodes are written back under their own names; the
                                // unique keys serve only for the name checks.
                                writer.AddResource(resource.Value.Name, resource.Value);
                            }
                            foreach (var importedResource in importedResourcesForResX) {
                                ImportedResourceInfo resourceInfo = importedResource.Value;
                                // May return the original path, when the project's behavior is
                                // AddNone, or the path of a copy inside the project.
                                string fileName = AddFileToProject(resourceInfo.FileName);
                                // SVG files are typed as SvgImage and every other extension as
                                // Bitmap.
                                ResXFileRef fileRef = new ResXFileRef(fileName, GetEditValueType(fileName).AssemblyQualifiedName);
                                string nodeName = GetUniqueName(resourceInfo.Name, resourcesForWriting.Keys);
                                writer.AddResource(nodeName, new ResXDataNode(nodeName, fileRef));
                            }
                            writer.Generate();
                        }
                    }

                    // Creates an entry list for a .resx that was not loaded earlier, so the
                    // caller's dictionary gains it.
                    if (!existingResourcesCore.ContainsKey(destinationResxPath))
                        existingResourcesCore.Add(destinationResxPath, new Dictionary<string, DeliveredResourceInfoWithType>());
                    Dictionary<string, DeliveredResourceInfoWithType> newResources = existingResourcesCore[destinationResxPath];
                    using (IResourceReader reader = ResXService.GetResXResourceReader(destinationResxPath, true)) {
                        foreach (DictionaryEntry node in reader) {
                            string name = (string)node.Key;
                            ResXDataNode dataNode = (ResXDataNode)node.Value;
                            // Keys absent before writing are the freshly imported nodes, which are
                            // the ones carrying file references.
                            if (!resourcesForWriting.ContainsKey(name)) {
                                Type type = GetEditValueType(dataNode.FileRef.FileName);
                                var validName = GetValidName(destinationResxPath, dataNode);
                                newResources.Add(name, new DeliveredResourceInfoWithType(type, validName, dataNode.FileRef?.FileName));
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Keeps a free name unchanged and otherwise adds the first free number starting at 1; for
        /// example, logo with keys {logo, logo1} gives logo2.
        /// </summary>
        string GetUniqueName(string name, ICollection<string> keys) {
            int suffix = 0;
            string nameCore = name;
            while (keys.Contains(nameCore)) {
                ++suffix;
                nameCore = String.Format("{0}{1}", name, suffix);
            }
            return nameCore;
        }
        #endregion AddFileToProject

        /// <summary>
        /// Asks the service provider first and then the designer host, returning null if neither
        /// has the service.
        /// </summary>
        TService EnsureService<TService>() where TService : class {
            TService service = ServiceProvider.GetService(typeof(TService)) as TService;
            if(service == null) {
                IDesignerHost host = ServiceProvider.GetService<IDesignerHost>();
                if(host != null) {
                    service = host.GetService(typeof(TService)) as TService;
                }
            }
            return service;
        }
        protected Type GetEditValueType(string fileName) {
            // The extension is compared case-insensitively, so .SVG also counts as SVG.
            return IsSvgFile(fileName)
                ? typeof(SvgImage)
                : typeof(System.Drawing.Bitmap);
        }
        static bool IsSvgFile(string fileName) {
            return string.Equals(Path.GetExtension(fileName), ".svg", StringComparison.OrdinalIgnoreCase);
        }
        bool IsMiscellaneousProject(IProject project) {
            // A project with no FullName is also treated as miscellaneous, which leaves it with no
            // directory and the AddNone behavior.
            return "<MiscFiles>".Equals(project.UniqueName, StringComparison.InvariantCultureIgnoreCase) || String.IsNullOrEmpty(project.FullName);
        }
        /// <summary>
        /// Read from the project's FullPath property. Any failure, including a missing project,
        /// yields an empty string, which GenerateResource treats as "no location".
        /// </summary>
        internal string ActiveProjectPath {
            get {
                string fullPath = string.Empty;
                try {
                    fullPath = ActiveProject.Properties.Item("FullPath").ToString();
                }
                catch { }
                return fullPath;
            }
        }

        #region IResourceProjectHelper members

        /// <summary>
        /// Resolved once through the DTE tools and reused by MakeValidIdentifier for every name.
        /// </summary>
        public CodeDomProvider CodeProvider {
            get {
                if(codeDomProviderCore == null) {
                    codeDomProviderCore = DTE.Tools.GetCodeDomProvider(ServiceProvider);
                }
                return codeDomProviderCore;
            }
        }

        /// <summary>
        /// Takes the first candidate type name. It throws a plain Exception only when there is no
        /// candidate and throwOnError is set; otherwise null is returned.
        /// </summary>
        internal string FindProjResourceTypeName(bool throwOnError) {
            string result = EnumerateProjResourceTypeNames().FirstOrDefault();
            if(result != null || !throwOnError) {
                return result;
            }
            throw new Exception();
        }

        /// <summary>
        /// Lazy iterator: the project and .resx lookups run only when it is enumerated. A non-empty
        /// RootNamespace gets a trailing dot, so names read like App.Properties.Resources.
        /// </summary>
        internal IEnumerable<string> EnumerateProjResourceTypeNames() {
            string @namespace = DTEHelper.GetPropertyValue(ActiveProject, "RootNamespace");
            if(!string.IsNullOrEmpty(@namespace)) {
                @namespace += ".";
            }
            var resxFiles = GetProjectResXFileNames(false).Keys;
            foreach (string resxFile in resxFiles) {
                yield return @namespace + BuildResourceTypeNameCore(resxFile);
            }
        }

        /// <summary>
        /// Backslashes become dots before the My Project replacement and the removal of spaces. For
        /// example, My Project\Resources.resx becomes My.Resources.Resources.resx, and then
        /// My.Resources.Resources once the extension is dropped. Properties\Resources.resx becomes
        /// Properties.Resources.
        /// </summary>
        private static string BuildResourceTypeNameCore(string resxFile) {
            StringBuilder sb = new StringBuilder(resxFile);
            sb.Replace('\\', '.');
            sb.Replace("My Project", "My.Resources");
            sb.Replace(" ", string.Empty);
            return Path.GetFileNameWithoutExtension(sb.ToString());
        }

        /// <summary>
        /// Delegates to StronglyTypedResourceBuilder.VerifyResourceName with the project's code
        /// provider, so names follow that language's identifier rules.
        /// </summary>
        public string MakeValidIdentifier(string name) {
            return StronglyTypedResourceBuilder.VerifyResourceName(name, CodeProvider);
        }

        #endregion
    }
}
