/*
 * Drives the picker dialog that lets a designer choose an SVG either as a local value or as an
 * item of a project .resx file. Three maps stay in step: ResXFilePathsCore maps a resource name to
 * its .resx path, ExistingResourcesCore maps that path to the items already in the file, and
 * ImportedResources maps a resource name to files queued for import. InitializeResources fills the
 * first two, RefreshItems derives Items for the selected resource, and GetSelectedImage resolves
 * the preview. Apply either copies Value to EditValue or writes the queued imports and reloads the
 * value from the .resx.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources.Tools;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Design.Properties;
using DevExpress.LookAndFeel.Helpers;
using DevExpress.Utils.Svg;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
    public class SvgImageEditorViewModel : IDisposable { 
        /// <summary>
        /// The types an item must be assignable to for RefreshItems to list it; this is SvgImage
        /// alone unless a derived editor passes more types.
        /// </summary>
        readonly Type[] assignableTypes;
        IServiceProvider provider;
        IResourceImageProjectHelper helper;
        bool loadedProjectResXFiles;
        /// <summary>
        /// Set once LoadResources has sent its request, so repeat calls do nothing.
        /// </summary>
        bool LoadProjectResXFilesNotificationSended;
        /// <summary>
        /// True between the storage's LoadStarted and LoadComplete events; while it is set,
        /// GetSelectedImage yields null and the preview stays empty.
        /// </summary>
        bool imageStorageLoading;
        bool responcedValueFromResX;
        bool writedResources;
        public SvgImageEditorViewModel(object value, IServiceProvider provider) : this(value, new Type[] { typeof(SvgImage) }, provider) { }
        internal SvgImageEditorViewModel(object value, Type[] assignableTypes, IServiceProvider provider)
        {
            this.provider = provider;
            this.assignableTypes = assignableTypes;
            // Each handler detaches itself on its first call, so each one reacts to a single load
            // of the shared storage only.
            DXSvgImageGalleryStorage.Default.LoadStarted += OnImageStorageLoadStarted;
            DXSvgImageGalleryStorage.Default.LoadComplete += OnImageStorageLoadComplete;
            EditValue = value;
        }
        public IServiceProvider ServiceProvider { get { return provider; } }
        /// <summary>
        /// Every item name in the selected resource, of any type, whether existing or imported. It
        /// is kept sorted because GetUniqueFileName depends on that order.
        /// </summary>
        readonly List<string> itemNamesOfSelectedResource = new List<string>();
        List<string> ItemNamesOfSelectedResource { get { return itemNamesOfSelectedResource; } }
        public virtual IList<string> Resources { get; set; } = new List<string>();
        public virtual IList<string> Items { get; set; } = new List<string>();
        protected Dictionary<string, string> ResXFilePathsCore { get; set; } = new Dictionary<string, string>();
        protected Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> ExistingResourcesCore { get; set; } = new Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>>();
        protected Dictionary<string, Dictionary<string, ImportedResourceInfo>> ImportedResources = new Dictionary<string, Dictionary<string, ImportedResourceInfo>>();
        public IResourceImageProjectHelper ResourceHelper {
            // The helper is created on first access and reused afterwards.
            get { return helper ?? (helper = CreateResourceProjectHelper(ServiceProvider)); }
        }
        IResourceImageProjectHelper CreateResourceProjectHelper(IServiceProvider provider) {
            return new ResourceProjectHelper(provider, this);
        }
        public bool LoadedProjectResXFiles {
            get { return loadedProjectResXFiles; }
            set {
                loadedProjectResXFiles = value;
                OnPropertyChanged(nameof(LoadedProjectResXFiles), LoadedProjectResXFiles);
            }
        }
        /// <summary>
        /// Asks the helper to load the project's .resx files. The flag is set only after the call
        /// returns, so an exception leaves later calls free to retry.
        /// </summary>
        public void LoadResources() {
            if(LoadProjectResXFilesNotificationSended)
                return;
            ResourceHelper.LoadProjectResXFiles(EditValue);
            LoadProjectResXFilesNotificationSended = true;
        }
        /// <summary>
        /// Runs only once: after LoadedProjectResXFiles becomes true, later calls return at once.
        /// An empty selectedResource means the edit value is local, so the first resource is
        /// preselected, plus the first item if no item is chosen yet. Otherwise the known resource
        /// whose name ends the given path is chosen, for example Resources.resx for
        /// C:\App\Properties\Resources.resx. If none matches, the bare file name is used.
        /// </summary>
        public void InitializeResources(Dictionary<string, string> files, Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> itemNames, string selectedResource, string selectedItem) {
            if(LoadedProjectResXFiles)
                return;
            ResXFilePathsCore = files;
            foreach(var file in files) {
                if(!Resources.Contains(file.Key))
                    Resources.Add(file.Key);
            }
            FillExistRes(itemNames);
            UseLocalResource = string.IsNullOrEmpty(selectedResource);
            if(UseLocalResource) {
                SelectedResource = Resources.FirstOrDefault();
                if(SelectedItem == null)
                    SelectedItem = Items.FirstOrDefault();
            } else {
                SelectedResource = Resources.FirstOrDefault(x => selectedResource.EndsWith(x, StringComparison.OrdinalIgnoreCase)) ?? Path.GetFileName(selectedResource);
                SelectedItem = selectedItem;
            }
            // Copies the edit value into the working value before LoadedProjectResXFiles and
            // Initialized signal that setup is done.
            Value = EditValue;
            LoadedProjectResXFiles = true;
            Initialized?.Invoke(this, ResourceHelperEventArgsBase.Empty);
        }
        public event EventHandler<ResourceHelperEventArgsBase> Initialized;
        /// <summary>
        /// Merges items into ExistingResourcesCore, creating the per-file map the first time a file
        /// is seen. An item name already present for that file makes Add throw.
        /// </summary>
        void FillExistRes(Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> itemNames) {
            foreach(var key1 in itemNames.Keys) {
                if(!ExistingResourcesCore.ContainsKey(key1))
                    ExistingResourcesCore.Add(key1, new Dictionary<string, DeliveredResourceInfoWithType>());
                var existRes = ExistingResourcesCore[key1];
                foreach(var key2 in itemNames[key1].Keys)
                    existRes.Add(key2, itemNames[key1][key2]);
            }
        }
        void OnImageStorageLoadStarted(object sender, EventArgs e) {
            imageStorageLoading = true;
            DXSvgImageGalleryStorage.Default.LoadStarted -= OnImageStorageLoadStarted;
        }
        /// <summary>
        /// Clears the loading flag and redraws the preview, which stayed empty while the storage
        /// was loading.
        /// </summary>
        void OnImageStorageLoadComplete(object sender, EventArgs e) {            
            imageStorageLoading = false;
            DXSvgImageGalleryStorage.Default.LoadComplete -= OnImageStorageLoadComplete;
            UpdateDisplayImage();
        }
        /// <summary>
        /// True when any allowed type accepts resourceType; a null type gives false because
        /// Type.IsAssignableFrom returns false for null.
        /// </summary>
        bool IsAssignableFrom(Type resourceType) {
            foreach(Type assignableType in assignableTypes) {
                if(assignableType.IsAssignableFrom(resourceType))
                    return true;
            }
            return false;
        }
        public virtual string SelectedItem { get; set; }
        public virtual Size ClientSize { get; set; }
        public virtual Image DisplayImage { get; set; }
        public virtual bool CompatibilityIssuesVisibility { get; set; }
        public virtual string CompatibilityIssues { get; set; }        
        public ResourceInfo SelectedItemResourceInfo { get; set; }
        /// <summary>
        /// Refreshes the preview and asks the helper which project resource backs the newly
        /// selected image.
        /// </summary>
        protected virtual void OnSelectedItemChanged() {
            UpdateDisplayImage();
            SelectedItemResourceInfo = ResourceHelper.GetSelectedResourceInfo(GetSelectedImage());
        }
        public virtual object EditValue { get; set; }
        public virtual object Value { get; set; }
        public virtual bool UseLocalResource { get; set; }
        protected virtual void OnValueChanged() {
            UpdateDisplayImage();
        }
        internal void UpdateDisplayImage() {
            DisplayImage = GetDisplayImage();
        }
        protected virtual Image GetDisplayImage() {
            SvgImage svgImage = GetSelectedImage() as SvgImage;
            if(svgImage == null)
                return null;
            return RenderSvgImage(svgImage);
        }
        /// <summary>
        /// Only scales down. If either side of the SVG exceeds the client area, it is rendered into
        /// a square whose side is the smaller client dimension; for example, a 300x100 image in a
        /// 200x150 area becomes 150x150. Otherwise it renders at its own size.
        /// </summary>
        protected Image RenderSvgImage(SvgImage svgImage) {
            if(svgImage.Width > ClientSize.Width || svgImage.Height > ClientSize.Height) { 
                int size = Math.Min(ClientSize.Width, ClientSize.Height);
                return new SvgBitmap(svgImage).Render(new Size(size, size), null, Utils.DefaultBoolean.Default, Utils.DefaultBoolean.Default);
            }
            return new SvgBitmap(svgImage).Render(null);
        }
        /// <summary>
        /// Resolution order: nothing while the gallery loads; the local Value when UseLocalResource
        /// is set; otherwise the object the reference service holds for the resource item; and
        /// last, the item's source file.
        /// </summary>
        protected virtual object GetSelectedImage() {
            if(IsImageStorageLoading())
                return null;
            if(UseLocalResource)
                return Value;
            return LoadValueFromResourceData() ?? LoadValueFromFile();
        }
        protected virtual bool IsImageStorageLoading() {
            return imageStorageLoading;
        }
        /// <summary>
        /// Builds the member path from the .resx file name and the item, each made a valid
        /// identifier, for example Resources.logo for Resources.resx and item logo. It then asks
        /// IReferenceService for the object under that name. SelectedResource must be a key of
        /// ResXFilePathsCore, or the indexer throws.
        /// </summary>
        protected virtual object LoadValueFromResourceData() {
            if(SelectedItem == null || SelectedResource == null)
                return null;
            string fullPath = string.Format(CultureInfo.InvariantCulture, "{0}.{1}", MakeValidIdentifier(Path.GetFileNameWithoutExtension(ResXFilePathsCore[SelectedResource])), MakeValidIdentifier(SelectedItem));
            var referenceService = ServiceProvider.GetService(typeof(IReferenceService)) as IReferenceService;
            if(referenceService != null)
                return referenceService.GetReference(fullPath);
            return null;
        }
        string MakeValidIdentifier(string name) {
            return StronglyTypedResourceBuilder.VerifyResourceName(name, ResourceHelper.CodeProvider);
        }
        /// <summary>
        /// Checks queued imports for the selected resource first, then the items already in its
        /// .resx (found by path), and loads whichever file path it finds. Returns null when neither
        /// holds the item.
        /// </summary>
        protected virtual object LoadValueFromFile() {
            if(SelectedItem == null || SelectedResource == null)
                return null;
            object value = null;
            Dictionary<string, ImportedResourceInfo> importResources;
            string resxFile = null;
            if(ImportedResources.TryGetValue(SelectedResource, out importResources) && importResources != null && importResources.TryGetValue(SelectedItem, out ImportedResourceInfo importResource))
                value = GetValueFromFile(importResource.FileName);
            else {
                Dictionary<string, DeliveredResourceInfoWithType> existingResources;
                DeliveredResourceInfoWithType existingResource;
                if(ResXFilePathsCore.TryGetValue(SelectedResource, out resxFile) && resxFile != null && ExistingResourcesCore.TryGetValue(resxFile, out existingResources) && existingResources.TryGetValue(SelectedItem, out existingResource))
                    value = GetValueFromFile(existingResource.FilePath);
            }
            return value;
        }
        /// <summary>
        /// Local and project modes enable different commands, so all three command states are
        /// re-evaluated before the preview is redrawn.
        /// </summary>
        protected virtual void OnUseLocalResourceChanged() {
            NotifyHelper.RaiseCanExecuteChanged(this, () => ImportLocalResource());
            NotifyHelper.RaiseCanExecuteChanged(this, () => ImportProjectResource());
            NotifyHelper.RaiseCanExecuteChanged(this, () => Clear());
            UpdateDisplayImage();
        }
        public virtual string SelectedResource { get; set; }
        protected virtual void OnSelectedResourceChanged() {
            RefreshItems();
        }
        protected virtual bool CanImportLocalResource() {
            return UseLocalResource;
        }
        protected virtual bool CanClear() {
            return UseLocalResource;
        }
        protected virtual bool CanImportProjectResource() {
            return !UseLocalResource;
        }
        protected virtual ImageCollectionItemKind ImageType { get { return ImageCollectionItemKind.Svg; } }
        /// <summary>
        /// Opens a single-file dialog filtered by ImageType and loads the chosen file as the local
        /// Value.
        /// </summary>
        public void ImportLocalResource() {
            using(OpenFileDialog ofd = OpenImageFileHelper.Factory[ImageType].CreateOpenDialog(false, true))
                if(ofd.ShowDialog() == DialogResult.OK)
                    ImportLocalResourceCore(ofd.FileName);
        }
        /// <summary>
        /// A file that fails to load leaves Value unchanged and shows an error message.
        /// </summary>
        public void ImportLocalResourceCore(string file) {
            object validImage;
            if(!TryGetValueFromFile(file, out validImage)) {
                ShowFileImportFailMessage(file);
                return;
            }
            Value = validImage;
        }
        /// <summary>
        /// Strips the leading dot from the extension and checks it against the vector formats; a
        /// name with no extension makes Remove throw.
        /// </summary>
        protected bool IsSvgFile(string fileName) {
            string format = Path.GetExtension(fileName).Remove(0, 1);
            return OpenImageFileHelper.VectorFormats.Contains(format);
        }
        /// <summary>
        /// Returns an SvgImage only for an existing vector file and null otherwise;
        /// ImageEditorViewModel overrides this to handle raster files.
        /// </summary>
        protected virtual object GetValueFromFile(string fileName) {
            if(File.Exists(fileName) && IsSvgFile(fileName))
                return SvgImage.FromFile(fileName);
            return null;
        }
        /// <summary>
        /// Walks the sorted name list and appends a counter on each case-insensitive clash. With
        /// existing names icon and icon1, the name icon becomes icon1 and then icon2.
        /// </summary>
        string GetUniqueFileName(string fileName) {
            int index = 0;            
            string fileNameTmp = fileName;
            foreach(var resourceItem in ItemNamesOfSelectedResource) {
                if(string.Equals(resourceItem, fileName, StringComparison.OrdinalIgnoreCase)) {
                    index++;
                    fileName = fileNameTmp + index.ToString();
                }
            }
            return fileName;
        }
        /// <summary>
        /// Rebuilds both lists for the selected resource. ItemNamesOfSelectedResource gets every
        /// name for clash checks. Items gets only the existing items of an accepted type plus all
        /// queued imports, and both lists are sorted. A resource missing from ResXFilePathsCore
        /// yields an empty Items list.
        /// </summary>
        void RefreshItems() {
            if(SelectedResource == null)
                return;
            ItemNamesOfSelectedResource.Clear();
            List<string> values = new List<string>();
            if(ResXFilePathsCore.ContainsKey(SelectedResource)) {
                Dictionary<string, DeliveredResourceInfoWithType> resources;
                if(ResXFilePathsCore[SelectedResource] != null && ExistingResourcesCore.TryGetValue(ResXFilePathsCore[SelectedResource], out resources)) {
                    foreach(var resource in resources.Keys) {
                        ItemNamesOfSelectedResource.Add(resource);
                        if(IsAssignableFrom(resources[resource].ItemType))
                            values.Add(resource);
                    }
                }
                Dictionary<string, ImportedResourceInfo> importResources;
                if(ImportedResources.TryGetValue(SelectedResource, out importResources)) {
                    foreach(var value in importResources.Keys) {
                        ItemNamesOfSelectedResource.Add(value);
                        values.Add(value);
                    }
                }
                ItemNamesOfSelectedResource.Sort();
                values.Sort();
            }
            Items = values;
        }
        public void ImportProjectResource() {
            using(OpenFileDialog ofd = OpenImageFileHelper.Factory[ImageType].CreateOpenDialog(true, true))
                if(ofd.ShowDialog() == DialogResult.OK)
                    ImportProjectResourceCore(ofd.FileNames);
        }
        /// <summary>
        /// Each file is test-loaded first. Rejected files are reported together, and only the rest
        /// are imported; the item list is then rebuilt and the first new item selected.
        /// </summary>
        public void ImportProjectResourceCore(string[] files) {
            string[] validFiles = GetValidFiles(files);
            if(validFiles.Length < files.Length)
                ShowFileImportFailMessage(files.Except(validFiles).ToArray());
            if(validFiles.Length == 0)
                return;
            string[] fileNames = ImportResourceCore(validFiles);
            if(fileNames == null || fileNames.Length == 0)
                return;
            RefreshItems();
            SelectedItem = fileNames.First();
        }
        /// <summary>
        /// Imports the files and, when a resource and item end up selected, writes them to the
        /// .resx and reloads the edit value at once rather than waiting for Apply.
        /// </summary>
        public string[] ImportResources(string[] fileNames) {
            string[] files = ImportResourceCore(fileNames);
            SelectedItem = files.FirstOrDefault();
            if(!string.IsNullOrEmpty(SelectedItem) && !string.IsNullOrEmpty(SelectedResource))
                WriteImportedResourceAndLoadEditValue();
            return files;
        }
        /// <summary>
        /// Queues each file under SelectedResource and returns the final item names in input order.
        /// A name already queued for this resource gets a suffix such as icon_1 or icon_2, with at
        /// most 255 tries. With no resource selected, nothing is queued and the array keeps null
        /// entries.
        /// </summary>
        string[] ImportResourceCore(string[] fileNames) {
            string[] images = new string[fileNames.Length];
            int i = 0;
            foreach(string fileName in fileNames) {
                ImportedResourceInfo resourceInfo = new ImportedResourceInfo();
                resourceInfo.FileName = fileName;
                resourceInfo.Name = GetUniqueFileName(Path.GetFileNameWithoutExtension(resourceInfo.FileName));
                resourceInfo.ResXName = SelectedResource;
                if(resourceInfo.ResXName != null) {
                    Dictionary<string, ImportedResourceInfo> collection;
                    if(!ImportedResources.TryGetValue(resourceInfo.ResXName, out collection) || collection == null) {
                        collection = new Dictionary<string, ImportedResourceInfo>();
                        ImportedResources[resourceInfo.ResXName] = collection;
                    }
                    string name = resourceInfo.Name;
                    if(collection.ContainsKey(name)) {
                        int l = 0;
                        while(collection.ContainsKey(name) && l < 255)
                            name = string.Format("{0}_{1}", resourceInfo.Name, ++l);
                    }
                    collection.Add(images[i++] = name, resourceInfo);
                }
            }
            return images;
        }
        /// <summary>
        /// Any failure counts as invalid and returns false. The exception is a critical error other
        /// than OutOfMemoryException while loading a path ending in .svg, which is rethrown.
        /// </summary>
        bool TryGetValueFromFile(string filePath, out object value) {
            value = null;
            try {
                value = GetValueFromFile(filePath);
                return value != null;
            } catch(Exception e) {
                if(filePath.EndsWith(".svg") && ProjectUtilities.IsCriticalException(e) && !(e is OutOfMemoryException))
                    throw;
                return false;
            }
        }
        string[] GetValidFiles(string[] filePaths) {
            List<string> validFiles = new List<string>();
            foreach(string filePath in filePaths) {
                object validImage;
                if(TryGetValueFromFile(filePath, out validImage))
                    validFiles.Add(filePath);
            }
            return validFiles.ToArray();
        }
        /// <summary>
        /// Uses the active XtraForm as the owner, falling back to the designer's dialog owner
        /// window. With several files the plural text is used, and the paths are quoted together,
        /// joined by a comma and newline.
        /// </summary>
        void ShowFileImportFailMessage(params string[] filePaths) {
            XtraForm owner = Form.ActiveForm as XtraForm;
            if(owner == null && provider != null) {
                var uiService = provider.GetService(typeof(IUIService)) as IUIService;
                if(uiService != null)
                    owner = BaseControlDesigner.GetDialogOwnerWindow(uiService) as XtraForm;
            }
            string caption = DevExpress.Design.Properties.Resources.ImageEditorFileImportFailCaption;
            string text = filePaths.Length > 1 ? DevExpress.Design.Properties.Resources.ImageEditorFilesImportFailText : DevExpress.Design.Properties.Resources.ImageEditorFileImportFailText;
            XtraDesignMessageBox.Show(owner != null ? owner.LookAndFeel : null, owner, string.Format("'{0}' " + text, string.Join(",\n", filePaths)), caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }
        /// <summary>
        /// Empties the edit value, the working value and the preview together.
        /// </summary>
        public void Clear() {
            EditValue = null;
            Value = null;
            DisplayImage = null;
        }
        public void Apply() {
            ApplyCore();
        }
        /// <summary>
        /// Local mode commits Value directly. Project mode writes the queued imports and reloads
        /// the value from the .resx, and the result arrives through LoadedValueFromResX.
        /// </summary>
        public void ApplyCore() {
            if(UseLocalResource)
                EditValue = Value;
            else
                WriteImportedResourceAndLoadEditValue();
        }
        /// <summary>
        /// Maps the item to its valid identifier from ExistingResourcesCore, using an empty key
        /// when it is not found, and asks the helper to load it from the .resx path.
        /// </summary>
        void LoadValueFromResX(string resName, string resFile, string defaultNamespace, string customNamespace) {
            if(string.IsNullOrEmpty(resName) || string.IsNullOrEmpty(resFile))
                return;
            string keyName = string.Empty;
            string resxPath;
            ResXFilePathsCore.TryGetValue(resFile, out resxPath);
            DeliveredResourceInfoWithType resInfo;
            if((resxPath != null) && ExistingResourcesCore.ContainsKey(resxPath) && ExistingResourcesCore[resxPath].TryGetValue(resName, out resInfo))
                keyName = resInfo.ValidIdentifier;
            if(resName == null || resFile == null)
                return;
            ResourceHelper.LoadValueFromResX(resxPath, keyName, defaultNamespace, customNamespace);
        }
        public event EventHandler<ResponseLoadValueFromResXEventArgs> ResponseLoadValueFromResX;
        public bool ResponcedValueFromResX {
            get { return responcedValueFromResX; }
            set {
                responcedValueFromResX = value;
                OnPropertyChanged(nameof(ResponcedValueFromResX), ResponcedValueFromResX);
            }
        }
        /// <summary>
        /// Passes all three maps to the helper, then sends the load request with empty namespaces.
        /// </summary>
        void WriteImportedResourceAndLoadEditValue() {
            ResourceHelper.WriteImportedResources(ImportedResources, ResXFilePathsCore, ExistingResourcesCore, SelectedResource);
            OnWritedResources(string.Empty, string.Empty);
        }
        public bool WritedResources {
            get { return writedResources; }
            set {
                writedResources = value;
                OnPropertyChanged(nameof(WritedResources), WritedResources);
            }
        }
        public void Dispose() {
        }
        /// <summary>
        /// Sets WritedResources and requests the selected item's value back from the written .resx.
        /// </summary>
        public void OnWritedResources(string defaultNamespace, string customNamespace) {
            WritedResources = true;
            LoadValueFromResX(SelectedItem, SelectedResource, defaultNamespace, customNamespace);
        }
        /// <summary>
        /// Handlers of ResponseLoadValueFromResX receive Value as the sender and may set Handled to
        /// keep the current values. Otherwise a null result falls back to the item's source file,
        /// and both EditValue and Value take the result.
        /// </summary>
        public void LoadedValueFromResX(object value) {
            var e = new ResponseLoadValueFromResXEventArgs(value);
            ResponseLoadValueFromResX?.Invoke(Value, e);
            if(e.Handled)
                return;
            EditValue = Value = value ?? LoadValueFromFile();
            SelectedItemResourceInfo = ResourceHelper.GetSelectedResourceInfo(GetSelectedImage());
            ResponcedValueFromResX = true;
        }
        #region Virtual methods
        /// <summary>
        /// The SVG editor's default; the raster editor returns Bitmap for non-SVG files.
        /// </summary>
        protected virtual Type GetEditValueType(string fileName) {
            return typeof(SvgImage);
        }
        /// <summary>
        /// Casts to SvgImage, so only vector values are accepted here.
        /// </summary>
        public virtual IVsProjectImage CreateVsProjectItem(string str, object imageObject) {
            return new VsProjectVectorImage(str, (SvgImage)imageObject);
        }
        /// <summary>
        /// A hook for property notifications that does nothing here.
        /// </summary>
        protected virtual void OnPropertyChanged(string name, object value) { }
        #endregion Virtual methods
        public class ResourceHelperEventArgsBase : EventArgs {
            public bool Handled { get; set; }
            public static readonly ResourceHelperEventArgsBase Empty = new ResourceHelperEventArgsBase();
        }
        public class ResponseLoadValueFromResXEventArgs : ResourceHelperEventArgsBase {
            public ResponseLoadValueFromResXEventArgs(object value) {
                ValueFromResX = value;
            }
            public object ValueFromResX { get; private set; }
            /// <summary>
            /// Hides the base Empty with a null-valued instance of this derived type.
            /// </summary>
            public static readonly new ResponseLoadValueFromResXEventArgs Empty = new ResponseLoadValueFromResXEventArgs(null);
        }
    }
}
