/*
 * Finds image resources embedded in the assemblies referenced by the active project and shows them
 * as a checkable tree. Invalidate clears the cached maps and the tree, then reloads them.
 * RetrieveImages loads each accepted reference and decodes each manifest resource whose extension
 * is in Extensions with the subclass's LoadFromStream. RetrieveImagesFromCollection groups the
 * images already in the target collection. UpdateTree splits dotted resource names into nested
 * nodes through the controller. SelectedImages reads checked leaf nodes back into a map from
 * assembly name to resource name to image.
 */
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Svg;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList.Nodes;
using Microsoft.Win32;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Windows.Forms.Design;
namespace DevExpress.Utils.Design {
	public abstract class ProjectAssembliesImagesSelectorView : IProjectAssembliesImagesSelectorView {
		readonly IServiceProvider serviceProvider;
		readonly ProjectAssembliesImagesSelectorController controller;
		bool isReady;
		IDictionary<string, Assembly> imagesAssemblies;
		/// <summary>
		/// Maps assembly name to resource name to decoded image. It is null before loading and
		/// after Clear.
		/// </summary>
		IDictionary<string, Dictionary<string, object>> asmImages;
		/// <summary>
		/// Has the same shape for images already in the collection. It is used to hide or pre-check
		/// tree entries.
		/// </summary>
		IDictionary<string, Dictionary<string, object>> asmImagesInCollection;
		/// <summary>
		/// Matched against the first dotted segment of a reference name, so "System.Drawing" and
		/// "Microsoft.CSharp" are skipped.
		/// </summary>
		readonly string[] excludedAssemblies = new[] {
				"System",
				"Microsoft",
				"DevExpress"
			};
		public abstract string[] Extensions { get; }
		/// <summary>
		/// Cleared and refilled by each RetrieveImages call. EnsureImages points imagesAssemblies
		/// at this same dictionary.
		/// </summary>
		public IDictionary<string, Assembly> ImagesAssemblies { get; private set; } = new Dictionary<string, Assembly>();
		public ProjectAssembliesImagesSelectorView(ProjectAssembliesImagesSelectorController controller, IServiceProvider serviceProvider) {
			this.controller = controller;
			this.serviceProvider = serviceProvider;
		}
		/// <summary>
		/// When false, resources already in the collection are left out of the tree.
		/// </summary>
		public bool CanManageCollectionItems { get; set; }
		public void Invalidate() {
			SetDirty();
			Update();
		}
		void Update() {
			// Data must be loaded before the tree is built. The controller is refreshed and
			// expanded only after the nodes exist.
			EnsureImages();
			UpdateTree();
			controller.Invalidate();
			controller.ExpandTree();
		}
		public void OnSelectionChanged() {
			controller.UpdatePreview(controller.GetFocusedImage());
		}
		void UpdateTree() {
			if(asmImages == null || asmImages.Count == 0) {
				// A missing project or an empty result ends here: the user is warned and the form
				// is closed with an empty tree.
				XtraDesignMessageBox.Show("No referenced assembly with images is found.\nPlease add this assembly to the project's references and build the solution.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				controller.CloseForm();
				return;
			}
			foreach(string asmName in asmImages.Keys) {
				string[] resources = asmImages[asmName].Keys.ToArray();
				string shortAsmName = imagesAssemblies[asmName].GetName().Name;
				// Adds one root node per assembly, carrying all of that assembly's images.
				var rootNode = controller.AppendTreeNode(null, shortAsmName, CreateNode(asmName, shortAsmName, asmImages[asmName]));
				foreach(string resource in asmImages[asmName].Keys) {
					string ext = Path.GetExtension(resource);
					if(!CanManageCollectionItems && CheckItemIsAlreadyAddedInCollection(asmName, resource)) {
						continue;
					}
					// Example with short name "MyLib" and resource "MyLib.Images.Save.png": ext is
					// ".png", and the prefix matches, so rsAssemblyName is "MyLib". rsName becomes
					// "Images.Save", and paths become "Images" and "Save.png". This yields the
					// nodes MyLib.Images and MyLib.Images.Save.png.
					string rsName = resource.Substring(0, resource.Length - ext.Length);
					string rsAssemblyName;
					if(rsName.StartsWith(shortAsmName + ".")) {
						rsAssemblyName = shortAsmName;
					} else {
						// Otherwise the text before the first dot is taken as the prefix, so
						// "Res.Icons.a.png" gets the prefix "Res".
						int retIndex = rsName.IndexOf(".");
						rsAssemblyName = retIndex != -1 ?
						  rsName.Substring(0, rsName.IndexOf(".")) : string.Empty;
					}
					rsName = rsName.Substring(rsAssemblyName.Length + 1, rsName.Length - rsAssemblyName.Length - 1);
					string[] paths = rsName.Split('.');
					// The extension is reattached to the last segment, so only leaf nodes end in
					// an image extension, which SelectedImages checks.
					paths[paths.Length - 1] += ext;
					string path = shortAsmName;
					string parentPath = shortAsmName;
					string currentResourcePath = rsAssemblyName;
					for(int i = 0; i < paths.Length; i++) {
						var pathPart = paths[i];
						path += "." + pathPart;
						currentResourcePath += "." + pathPart;
						// Nodes are looked up by full dotted path, so resources in the same folder
						// share their folder nodes.
						TreeListNode node = controller.FindTreeNode(rootNode, path);
						if(node == null) {
							TreeListNode parentNode = controller.FindTreeNode(rootNode, parentPath);
							// A new node receives every image whose resource name starts with the
							// current path, so a folder node carries all images beneath it.
							string[] childPaths = resources.Where(n => n.StartsWith(currentResourcePath)).ToArray();
							var images = asmImages[asmName]
								.Where(p => childPaths.Contains(p.Key))
								.ToDictionary(x => x.Key, x => x.Value);
							node = controller.AppendTreeNode(parentNode, pathPart, CreateNode(path, asmName, images));
							// Each node first created for a resource that is already in the
							// collection starts checked, including folder nodes created on its
							// path.
							if(asmImagesInCollection.ContainsKey(asmName) && asmImagesInCollection[asmName].ContainsKey(resource)) {
								controller.SetTreeNodeCheckState(node, CheckState.Checked);
							}
						}
						// parentPath stays one segment behind path, naming the node the next
						// segment hangs under.
						parentPath += "." + pathPart;
					}
				}
			}
		}
		ImageNodeInfo CreateNode(string asmName, string shortAsmName, Dictionary<string, object> associatedImages) {
			return new ImageNodeInfo(asmName, shortAsmName, associatedImages);
		}
		bool CheckItemIsAlreadyAddedInCollection(string assemblyName, string imageResourceName) {
			return asmImagesInCollection.ContainsKey(assemblyName) && asmImagesInCollection[assemblyName].ContainsKey(imageResourceName);
		}
		void SetDirty() {
			isReady = false;
			Clear();
		}
		void Clear() {
			controller.ClearTree();
			asmImages = null;
			asmImagesInCollection = null;
			imagesAssemblies = null;
		}
		public IDictionary<string, Dictionary<string, object>> SelectedImages {
			get {
				if(asmImages == null) {
					return null;
				}
				var retVal = new Dictionary<string, Dictionary<string, object>>();
				foreach(TreeListNode node in controller.GetCheckedTreeNodes()) {
					string resName = controller.GetTreeNodeText(node);
					string ext = Path.GetExtension(resName);
					// Only nodes whose text ends in a supported extension count, so checked folder
					// nodes add nothing by themselves.
					if(!string.IsNullOrEmpty(ext) && this.Extensions.Contains(ext.Remove(0, 1).ToLowerInvariant())) {
						var allImages = (node.Tag as ImageNodeInfo).AssociatedImages;
						foreach(string asmName in allImages.Keys) {
							if(!retVal.ContainsKey(asmName)) {
								retVal.Add(asmName, new Dictionary<string, object>());
							}
							foreach(string resourceName in allImages[asmName].Keys) {
								retVal[asmName].Add(resourceName, allImages[asmName][resourceName]);
							}
						}
					}
				}
				return retVal;
			}
		}
		void EnsureImages() {
			if(!isReady || asmImages == null) {
				asmImages = RetrieveImages();
				// Shares the dictionary that RetrieveImages has just refilled.
				imagesAssemblies = ImagesAssemblies;
			}
			if(!isReady || asmImagesInCollection == null) {
				asmImagesInCollection = RetrieveImagesFromCollection();
			}
		}
		IDictionary<string, Dictionary<string, object>> RetrieveImagesFromCollection() {
			// Only items of type IProjectReferenceImageInfo<object> are counted. They are grouped
			// by assembly and then keyed by manifest resource name.
			var items = controller.GetImageInfo().OfType<IProjectReferenceImageInfo<object>>();
			return items
			   .GroupBy(x => x.AssemblyName)
			   .ToDictionary(x => x.Key, x => x.ToDictionary(i => i.ManifestResourceName, i => (object)i.Bitmap));
		}
		Task<IDictionary<string, Dictionary<string, object>>> RetrieveImagesAsync() {
			return Task.Run(() => RetrieveImages());
		}
		IDictionary<string, Dictionary<string, object>> RetrieveImages() {
			IProject project = RetrieveActiveProject();
			// With no service provider or no active project, the result is null, which UpdateTree
			// treats as "no images".
			if(project == null) {
				return null;
			}
			ImagesAssemblies.Clear();
			var retVal = new Dictionary<string, Dictionary<string, object>>();
			foreach(var reference in GetAcceptableReferences(project)) {
				string refName = reference.Key;
				if(excludedAssemblies.Contains(refName.Split('.').FirstOrDefault()))
					continue;
				// The reference identity is used when present, otherwise the reference name.
				Assembly asm = LoadAssembly(string.IsNullOrEmpty(reference.Value) ? refName : reference.Value);
				if(asm == null)
					continue;
				// Keyed by the assembly's actual name, so two references that resolve to the same
				// name share one entry.
				string assemblyName = ImageCollectionAssemblyLoadHelper.GetActualAssemblyName(asm);
				if(!ImagesAssemblies.ContainsKey(assemblyName)) {
					ImagesAssemblies.Add(assemblyName, asm);
				}
				if(!retVal.ContainsKey(assemblyName))
					retVal.Add(assemblyName, new Dictionary<string, object>());
				foreach(string rName in asm.GetManifestResourceNames()) {
					string ext = Path.GetExtension(rName);
					if(string.IsNullOrEmpty(ext))
						continue;
					ext = ext.Remove(0, 1);
					// The extension is lower-cased here and in SelectedImages, so "Icon.PNG" is
					// loaded and its node is returned as selected.
					if(!Extensions.Contains(ext.ToLowerInvariant())) {
						continue;
					}
					object img;
					try {
						img = LoadFromStream(asm.GetManifestResourceStream(rName));
					} catch {
						continue;
					}
					retVal[assemblyName].Add(rName, img);
				}
				// Assemblies with no matching images are dropped, so the tree lists only
				// assemblies that have some.
				if(retVal[assemblyName].Count == 0) {
					retVal.Remove(assemblyName);
				}
			}
			return retVal;
		}
		protected Assembly LoadAssembly(string name) {
			try {
				// Any load failure yields null, and RetrieveImages then skips that reference.
				return DesignTimeTools.LoadAssembly(name, true);
			} catch(Exception) {
				return null;
			}
		}
		public void SendNotification(IServiceProvider provider) {
			// The provider argument is not used. Any notification triggers a full reload.
			Invalidate();
		}
		protected IEnumerable<KeyValuePair<string, string>> GetAcceptableReferences(IProject project) {
			foreach(var reference in DTEUtils.GetReferences(project)) {
				if(ImageCollectionUtils.IsAcceptableImageResourceAssembly(reference.Name, reference.PublicKeyToken)) {
					// The key is the reference name and the value is its identity, which
					// RetrieveImages prefers for loading.
					yield return new KeyValuePair<string, string>(reference.Name, reference.Identity);
				}
			}
		}
		protected IProject RetrieveActiveProject() {
			if(serviceProvider == null) {
				return null;
			}
			return DTEUtils.GetProject(serviceProvider);
		}
		protected abstract object LoadFromStream(Stream stream);
	}
}
