/*
 * Collects the names of image resources held in the active project's .resx files and imports image
 * files into one of them as file references. The constructor builds the name-to-path map through
 * ResourceProjectHelper, creating and adding Resource1.resx when the project has none, then
 * selects the first .resx. Items shows the image names read from the selected .resx plus any
 * imports still pending for it, and RefreshItems rebuilds it. ImportResources first queues files
 * under unique names, then WriteImportedResourceRefs rewrites each affected .resx with its old
 * entries plus the new references and rereads its names.
 */
using DevExpress.Utils.Svg;
using DevExpress.VisualStudioInterop.Base;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel.Design;
using System.IO;
using System.Resources;
using System.Drawing;
using DevExpress.Data.Internal;
using System.Linq;

namespace DevExpress.Utils.Design.ImagePickerAddon {
    public class ResourceHelper {
        readonly IServiceProvider serviceProviderCore;
        readonly ResourceProjectHelper resourceProjectHepler;

        /// <summary>
        /// Obtained once in the constructor and used for every .resx reader and writer.
        /// </summary>
        IIResXResourceService resxServiceCore;

        /// <summary>
        /// An entry is listed only if its value type is assignable to one of these; Bitmap derives
        /// from Image, so bitmaps count.
        /// </summary>
        readonly Type[] assignableTypes = new Type[] { typeof(Image), typeof(SvgImage) };

        /// <summary>
        /// Maps each .resx name shown in Resources to its file path; every later lookup by name
        /// goes through this map.
        /// </summary>
        Dictionary<string, string> resXFilePathsCore;
        /// <summary>
        /// Image names read from each file; replaced after every write so that Items matches what
        /// the file holds.
        /// </summary>
        Dictionary<string, StringCollection> existingResourcesCore;
        /// <summary>
        /// Keyed by .resx name, then by resource name. This holds imports made through this
        /// instance not yet written to the file, which are listed alongside the names read from the file.
        /// </summary>
        protected Dictionary<string, Dictionary<string, ImportedResourceInfo>> importedResources;

        public virtual IList<string> Resources { get; set; }
        public virtual IList<string> Items { get; set; }
        public virtual string SelectedResource { get; set; }

        public ResourceHelper(IServiceProvider serviceProvider) {
            resourceProjectHepler = new ResourceProjectHelper(serviceProvider);
            existingResourcesCore = new Dictionary<string, StringCollection>();
            importedResources = new Dictionary<string, Dictionary<string, ImportedResourceInfo>>();
            Resources = new List<string>();
            serviceProviderCore = serviceProvider;
            resxServiceCore = resourceProjectHepler.GetOrCreateIResXResourceService(serviceProvider);
            resXFilePathsCore = resourceProjectHepler.GetProjectResXFileNames(false);
            if(resXFilePathsCore.Count > 0) {
                foreach(KeyValuePair<string, string> pair in resXFilePathsCore) {
                    Resources.Add(pair.Key);
                    // GetResourceNames returns null for a .resx that cannot be opened, so that
                    // file is still listed in Resources but gets no entry here.
                    StringCollection resources = GetResourceNames(pair.Key);
                    if(resources != null) existingResourcesCore.Add(pair.Key, resources);
                }
            }
            else {
                const string resxFileName = "Resource1.resx";
                string projectPath = resourceProjectHepler.ActiveProjectPath;
                // The file name is appended without a separator, so ActiveProjectPath has to end
                // with one.
                string resxPath = !string.IsNullOrEmpty(projectPath) ? projectPath + resxFileName : null;
                if(resxPath != null) {
                    // Generating an empty writer creates a .resx with no entries before the file
                    // is added to the project.
                    using(IResourceWriter resourceWriter = resxServiceCore.GetResXResourceWriter(resxPath))
                        resourceWriter.Generate();
                    resXFilePathsCore.Add(resxFileName, resxPath);
                    resourceProjectHepler.AddResXFileToProject(resxPath);
                    Resources.Add(resxFileName);
                }
            }
            // Null when no .resx was found and there is no project path; RefreshItems then leaves
            // Items empty because IsResXValid rejects null.
            SelectedResource = Resources.FirstOrDefault();
            RefreshItems();
        }

        void RefreshItems() {
            List<string> itemsList = new List<string>();
            if(IsResXValid(SelectedResource)) {
                if(existingResourcesCore.ContainsKey(SelectedResource))
                    foreach(string resource in existingResourcesCore[SelectedResource])
                        itemsList.Add(resource);
                if(importedResources.ContainsKey(SelectedResource))
                    foreach(string resource in importedResources[SelectedResource].Keys)
                        itemsList.Add(resource);
                itemsList.Sort();
            }
            // Items is replaced by a new list, so it is empty whenever the selected .resx is
            // unknown or cannot be opened.
            Items = itemsList;
        }

        StringCollection GetResourceNames(string resxName) {
            if(!IsResXValid(resxName)) return null;
            StringCollection collection = new StringCollection();
            // Each entry value is cast to ResXDataNode, so the reader must yield nodes rather than
            // resolved values.
            using(IResourceReader reader = resxServiceCore.GetResXResourceReader(resXFilePathsCore[resxName], true)) {
                foreach(System.Collections.DictionaryEntry entry in reader) {
                    ResXDataNode node = (ResXDataNode)entry.Value;
                    if(IsAssignableFrom(node)) collection.Add(node.Name);
                }
            }
            return collection;
        }
        bool IsAssignableFrom(ResXDataNode resXdataNode) {
            // The type name is resolved through the designer's ITypeResolutionService and then
            // SafeTypeResolver; an unresolved type fails every IsAssignableFrom check.
            ITypeResolutionService trs = (ITypeResolutionService)serviceProviderCore.GetService(typeof(ITypeResolutionService));
            foreach(Type type in assignableTypes) {
                if(type.IsAssignableFrom(SafeTypeResolver.GetKnownUserType(resXdataNode.GetValueTypeName(trs), false)))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// A .resx counts as valid only if its name is in the path map and a reader can be opened;
        /// non-critical failures give false, critical ones are rethrown, and the reader is disposed
        /// either way.
        /// </summary>
        bool IsResXValid(string resxName) {
            if(resxName == null || !resXFilePathsCore.ContainsKey(resxName)) return false;
            IResourceReader reader = null;
            try {
                reader = resxServiceCore.GetResXResourceReader(resXFilePathsCore[resxName], true);
                return true;
            }
            catch(Exception e) {
                if(ProjectUtilities.IsCriticalException(e)) throw;
                return false;
            }
            finally {
                if(reader != null) reader.Dispose();
            }
        }

        /// <summary>
        /// Compares the name with each current item, ignoring case, and on every match appends the
        /// next counter to the original base. Example: with Items "arrow" and "arrow1", "arrow"
        /// becomes "arrow1" and then "arrow2".
        /// </summary>
        string GetUniqueFileName(string fileName) {
            int number = 0;
            string withoutNumber = fileName;
            foreach(string item in Items) {
                if(string.Equals(item, fileName, StringComparison.OrdinalIgnoreCase)) {
                    ++number;
                    fileName = withoutNumber + number;
                }
            }
            return fileName;
        }
        /// <summary>
        /// Queues imports under SelectedResource, which must not be null because it is used as a
        /// dictionary key. Items is refreshed after each file so the next name check sees the names
        /// just queued: two files both named icon.png get "icon" and "icon1".
        /// </summary>
        string[] ImportResourceCore(string[] fileNames) {
            var names = new string[fileNames.Length];
            int i = 0;
            foreach(string fileName in fileNames) {
                var resource = new ImportedResourceInfo();
                resource.FileName = fileName;
                resource.Name = GetUniqueFileName(Path.GetFileNameWithoutExtension(resource.FileName));
                resource.ResXName = SelectedResource;
                Dictionary<string, ImportedResourceInfo> dictionary;
                if(!importedResources.TryGetValue(resource.ResXName, out dictionary) || dictionary == null) {
                    dictionary = new Dictionary<string, ImportedResourceInfo>();
                    importedResources[resource.ResXName] = dictionary;
                }
                // Add throws on a name already pending for this .resx; names are returned in the
                // order of fileNames.
                dictionary.Add(names[i++] = resource.Name, resource);
                RefreshItems();
            }
            return names;
        }
        public string[] ImportResources(string[] fileNames) {
            var result = ImportResourceCore(fileNames);
            WriteImportedResourceRefs();
            RefreshItems();
            return result;
        }
        void WriteImportedResourceRefs() {
            if(importedResources == null) return;
            foreach(KeyValuePair<string, Dictionary<string, ImportedResourceInfo>> pair in importedResources) {
                Dictionary<string, ImportedResourceInfo> dict = pair.Value;
                if(dict == null || dict.Count == 0) continue;
                // All existing nodes are read into memory first because the writer below
                // overwrites the same file.
                List<ResXDataNode> allNodes = new List<ResXDataNode>();

                string resxPath = resXFilePathsCore[pair.Key];
                using(IResourceReader reader = resxServiceCore.GetResXResourceReader(resxPath, true)) {
                    foreach(System.Collections.DictionaryEntry entry in reader) {
                        ResXDataNode node = (ResXDataNode)entry.Value;
                        allNodes.Add(node);
                    }
                }

                using(IResourceWriter resourceWriter = resxServiceCore.GetResXResourceWriter(resxPath)) {
                    foreach(ResXDataNode node in allNodes)
                        if(resourceWriter != null)
                            resourceWriter.AddResource(node.Name, node);

                    // The resource name is taken from resource.Name, not from the path the project
                    // returns for the added file.
                    foreach(KeyValuePair<string, ImportedResourceInfo> item in dict) {
                        ImportedResourceInfo resource = item.Value;
                        // The path the project returns is what the file reference stores.
                        string projFileName = resourceProjectHepler.AddFileToProject(resource.FileName); // import resource to the same project where resx file is located
                        if(resourceWriter != null) {
                            // The reference records the value type by assembly-qualified name:
                            // SvgImage for .svg files, Bitmap otherwise.
                            ResXFileRef resxFileRef = new ResXFileRef(projFileName, GetEditValueType(projFileName).AssemblyQualifiedName);
                            string itemName = resource.Name;
                            resourceWriter.AddResource(itemName, new ResXDataNode(itemName, resxFileRef));
                        }
                    }
                    resourceWriter.Generate();
                }
                // Clearing keeps a later call from writing these references again; the names are
                // then reread so the existing list includes them, and the old list stays if the
                // reread fails.
                dict.Clear();
                StringCollection writtenNames = GetResourceNames(pair.Key);
                if(writtenNames != null) existingResourcesCore[pair.Key] = writtenNames;
            }
        }

        /// <summary>
        /// Virtual so a derived helper can choose a different value type for the reference.
        /// </summary>
        protected virtual Type GetEditValueType(string fileName) {
            if(!IsSvgFile(fileName))
                return typeof(Bitmap);
            return typeof(SvgImage);
        }
        /// <summary>
        /// Case-insensitive, so "Logo.SVG" is treated as SVG.
        /// </summary>
        bool IsSvgFile(string fileName) {
            return string.Equals(Path.GetExtension(fileName), ".svg", StringComparison.OrdinalIgnoreCase);
        }
    }
}
