/*
 * Provides design-time support for image collections. The designer builds one smart-tag action
 * list and also exposes that list's method items as designer verbs. The action lists run commands
 * that edit, clear and load images on the component, and each change is wrapped in
 * component-change notifications so the design host records it. Loading from the gallery, project
 * resources or referenced assemblies goes through a design-time context whose ApplyAction is
 * ApplyResult, which merges the chosen images. OpenImageFileHelper builds open-file dialogs whose
 * title and filter come from per-kind extension lists.
 */
using DevExpress.Design;
using DevExpress.Design.SmartTags;
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Utils;
using DevExpress.Utils.Design.Internal;
using DevExpress.Utils.Extensions;
using DevExpress.XtraDesignUtils.Native.Extensions;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using XtraToolbox.TemplateGallery;
using Properties = DevExpress.Design.Properties;
namespace DevExpress.Utils.Design
{
	/// <summary>
	/// Base designer that owns the smart-tag list; subclasses supply the concrete action list
	/// through CreateActionList.
	/// </summary>
	public abstract class ImageCollectionDesignerCore : BaseComponentDesigner {
		DesignerActionListCollection actionLists;
		protected abstract DesignerActionList CreateActionList();
		/// <summary>
		/// Built lazily on first access and cached, so CreateActionList runs once per designer and
		/// the verbs and smart tags share the same list instances.
		/// </summary>
		public override DesignerActionListCollection ActionLists {
			get {
				if (actionLists == null) {
					actionLists = new DesignerActionListCollection();
					actionLists.Add(CreateActionList());
					DXSmartTagsHelper.CreateDefaultLinks(this, actionLists);
				}
				return actionLists;
			}
		}
		/// <summary>
		/// Turns each method item of every action list into a designer verb, so the commands also
		/// appear in the context menu; header items and other non-method items are skipped.
		/// </summary>
		protected override void InitializeDXVerbs(DesignerVerbCollection designerVerbCollection) {
			foreach (DesignerActionList lists in ActionLists) {
				DesignerActionItemCollection items = lists.GetSortedActionItems();
				foreach (DesignerActionItem item in items) {
					DesignerActionMethodItem methodItem = item as DesignerActionMethodItem;
					if (methodItem != null) {
						// The loop variable is scoped to each iteration, so each verb's lambda
						// invokes its own item.
						designerVerbCollection.Add(new DesignerVerb(methodItem.DisplayName, (a, b) => methodItem.Invoke()));
					}
				}
			}
		}
	}
	/// <summary>
	/// Concrete designer for ImageCollection; it also remembers the last file name used, through
	/// the IImageCollectionDesigner interface.
	/// </summary>
	public class ImageCollectionDesigner : ImageCollectionDesignerCore, IImageCollectionDesigner {
		string lastFileName;
		public ImageCollectionDesigner() : base() {
			// Starts empty rather than null, so GetLastFileName returns an empty string before any
			// file has been set.
			lastFileName = string.Empty;
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			if (component != null)
				LookAndFeelServiceHelper.AddVsLookAndFeelService(component.Site);
		}
		protected override DesignerActionList CreateActionList() {
			// Passes Collection, which is null when the component is not an ImageCollection.
			return new ImageCollectionActionList(Collection, this);
		}
		internal void SetLastFileName(string fileName) {
			lastFileName = fileName;
		}
		internal string LastFileName { get { return lastFileName; } }
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			About.UAlgo.Default.DoEventObject(10, 1, Component);
		}
		/// <summary>
		/// Replaces the component's "Images" descriptor with one declared on this designer type, so
		/// the property grid reads Images through the designer, which returns the inner image list.
		/// </summary>
		protected override void PreFilterProperties(IDictionary properties) {
			base.PreFilterProperties(properties);
			PropertyDescriptor prop = (PropertyDescriptor)properties["Images"];
			if (prop != null) {
				// Copies the original attributes so the replacement keeps the same editor,
				// category and other metadata.
				Attribute[] attr = new Attribute[prop.Attributes.Count];
				prop.Attributes.CopyTo(attr, 0);
				properties["Images"] = TypeDescriptor.CreateProperty(typeof(ImageCollectionDesigner), "Images", typeof(InnerImagesList), attr);
			}
		}
		string IImageCollectionDesigner.GetLastFileName() {
			return LastFileName;
		}
		void IImageCollectionDesigner.SetLastFileName(string file) {
			this.SetLastFileName(file);
		}
		protected InnerImagesList Images {
			// Returns null when the component is not an ImageCollection, instead of throwing.
			get { return Collection == null ? null : Collection.Images.InnerImages; }
		}
		protected override void Dispose(bool disposing) {
			// Resets the image cache before the base disposal runs.
			ImageCollectionImageCache.Reset();
			base.Dispose(disposing);
		}
		protected virtual ImageCollection Collection { get { return Component as ImageCollection; } }
	}
	/// <summary>
	/// Shared smart-tag action list for raster and SVG collections; subclasses supply the four load
	/// commands.
	/// </summary>
	public abstract class ImageCollectionActionListCore : DesignerActionList {
		readonly IImageCollectionBase collection;
		readonly ComponentDesigner designer;
		IDesignerHost designerHost;
		IComponentChangeService changeService;
		public ImageCollectionActionListCore(IImageCollectionBase collection, ComponentDesigner designer) : base(designer.Component) {
			this.collection = collection;
			this.designer = designer;
			// Registers the look-and-feel service on the component's site so the dialogs shown
			// from these actions can resolve a style.
			LookAndFeelServiceHelper.AddVsLookAndFeelService(designer.Component.Site);
		}
		protected IImageCollectionBase Collection { get { return collection; } }
		protected ComponentDesigner Designer { get { return designer; } }
		protected IServiceProvider ServiceProvider { get { return Designer.Component.Site; } }
		protected IDesignerHost DesignerHost {
			get {
				// Cached only once a non-null service has been found; a null result is looked up
				// again on the next access.
				return designerHost ?? (designerHost = ServiceProvider.GetService<IDesignerHost>());
			}
		}
		protected IComponentChangeService ChangeService
		{
			get
			{
				return changeService ?? (changeService= (IComponentChangeService)GetService(typeof(IComponentChangeService)));
			}
		}
		protected DevExpress.LookAndFeel.UserLookAndFeel Style { get { return LookAndFeelProviderHelper.GetLookAndFeel(ServiceProvider); } }
		/// <summary>
		/// Builds the items in a fixed order: Edit, Clear, the load-options header, the file
		/// actions, gallery, project resources, and finally referenced assemblies, which is added
		/// only when the collection passed to the constructor is not null.
		/// </summary>
		public override DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			// The string is the method name the item invokes, so renaming the method requires
			// changing this string too.
			items.Add(new DesignerActionMethodItem(this, "OnEditImages", Properties.Resources.EditImagesCommand, true));
			items.Add(new DesignerActionMethodItem(this, "OnClear", Properties.Resources.ClearImagesCommand, true));
			items.Add(new DesignerActionHeaderItem(Properties.Resources.ImageLoadOptionsCategoryName, Properties.Resources.ImageLoadOptionsCategoryName));
			foreach (var action in GetLoadFromFileActions()) {
				items.Add(action);
			}
			items.Add(new DesignerActionMethodItem(this, "OnLoadFromGallery", Properties.Resources.LoadFromDevExpressGalleryCommand, Properties.Resources.ImageLoadOptionsCategoryName, true));
			items.Add(new DesignerActionMethodItem(this, "OnLoadFromProjectResources", Properties.Resources.LoadFromProjectResourcesCommand, Properties.Resources.ImageLoadOptionsCategoryName, true));
			if(Collection != null)
				items.Add(new DesignerActionMethodItem(this, "OnLoadFromReferencedAssemblies", Properties.Resources.LoadFromAssemblyCommand, Properties.Resources.ImageLoadOptionsCategoryName, true));
			return items;
		}
		/// <summary>
		/// Virtual so subclasses can add more file-based load commands after "load from disk".
		/// </summary>
		protected virtual IEnumerable<DesignerActionMethodItem> GetLoadFromFileActions() {
			yield return new DesignerActionMethodItem(this, "OnAddImageClick", Properties.Resources.LoadFromDiskCommand, Properties.Resources.ImageLoadOptionsCategoryName, true);
		}
		protected abstract void OnAddImageClick();
		protected abstract void OnLoadFromGallery();
		protected abstract void OnLoadFromProjectResources();
		protected abstract void OnLoadFromReferencedAssemblies();
		public void OnEditImages() {
			EditorContextHelper.EditValue(designer, Collection, "Images");
		}
		public void OnClear() {
			// Does nothing for an empty collection or when the user answers anything but Yes.
			if(Collection.ImageCount > 0 && XtraDesignMessageBox.Show(GetClearMessageArgs()) == DialogResult.Yes) {
				// The changing/changed pair around ClearImages lets the host mark the component
				// modified and record the change for undo.
				if(ChangeService != null)
					ChangeService.OnComponentChanging(Component, null);
				Collection.ClearImages();
				if(ChangeService != null)
					ChangeService.OnComponentChanged(Component, null, null, null);
			}
		}
		DevExpress.XtraEditors.XtraMessageBoxArgs GetClearMessageArgs() {
			var args = new DevExpress.XtraEditors.XtraMessageBoxArgs() {
				LookAndFeel = Style,
				Caption = string.Format("Remove {0} images", Collection.ImageCount),
				Text = "Are you sure you want to clear the image collection?",
				Buttons = DevExpress.XtraEditors.Internal.XtraMessageHelper.MessageBoxButtonsToDialogResults(MessageBoxButtons.YesNo),
				ImageOptions = {
					MessageBoxIcon = MessageBoxIcon.Question,
				}
			};
			// Makes the message box topmost once it is shown, so it stays above the designer
			// windows.
			args.Showing += (s, e) => {
				e.MessageBoxForm.Shown += (a, b) => e.MessageBoxForm.TopMost = true;
			};
			return args;
		}
		/// <summary>
		/// Callback given to the design-time contexts; a null result means nothing was chosen, and
		/// no change notifications are raised in that case.
		/// </summary>
		public void ApplyResult(IEnumerable<IImageInfo<object>> result, Type type, bool preserveSelected) {
			if (result == null)
				return;
			if (ChangeService != null)
				ChangeService.OnComponentChanging(Component, null);
			ImageCollectionUtils.DoMerge(Collection, result, type, preserveSelected);
			if (ChangeService != null)
				ChangeService.OnComponentChanged(Component, null, null, null);
		}
		
	}
	/// <summary>
	/// Action list for SVG collections. Each load command asks the collection's info creator for
	/// the concrete info type that matches the requested interface.
	/// </summary>
	public class SvgImageCollectionActionListBase : ImageCollectionActionListCore {
		/// <summary>
		/// Reads the component directly instead of the collection passed to the constructor, and is
		/// null when the component does not implement this interface.
		/// </summary>
		public new IImageCollection<object, IImageInfo<object>> Collection { get { return Component as IImageCollection<object, IImageInfo<object>>; } }
		public SvgImageCollectionActionListBase(IImageCollectionBase collection, ComponentDesigner designer) : base(collection, designer) {
		}
		protected override void OnAddImageClick() {
			// The null-conditionals pass a null type when the collection or its InfoCreator is
			// missing.
			EditImages(Collection?.InfoCreator?.GetImplementedTypeFor<IImageInfo<object>>());
		}
		protected override void OnLoadFromGallery() {
			EditImages(Collection?.InfoCreator?.GetImplementedTypeFor<IDXGalleryImageInfo<object>>());
		}
		protected override void OnLoadFromProjectResources() {
			EditImages(Collection?.InfoCreator?.GetImplementedTypeFor<IProjectImageInfo<object>>());
		}
		protected override void OnLoadFromReferencedAssemblies() {
			EditImages(Collection?.InfoCreator?.GetImplementedTypeFor<IProjectReferenceImageInfo<object>>());
		}
		void EditImages(Type type) {
			SvgImageCollectionDesignTimeContext context = new SvgImageCollectionDesignTimeContext(Collection, false, false);
			context.Type = type;
			// The editor context wraps the component's "Images" property so the loader can edit it
			// as the property grid would.
			context.DescriptorContext = new EditorContextHelper(Designer, TypeDescriptor.GetProperties(Collection)["Images"]);
			context.ApplyAction = ApplyResult;
			ImageCollectionItemLoadHelper.Load(context);
		}
	}
	/// <summary>
	/// Action list for raster image collections; it adds loading from an image strip.
	/// </summary>
	public class ImageCollectionActionListBase : ImageCollectionActionListCore {
		/// <summary>
		/// A direct cast, so it throws when the collection passed to the constructor is not an
		/// IImageCollection.
		/// </summary>
		public new IImageCollection Collection { get { return (IImageCollection)base.Collection; } }
		public ImageCollectionActionListBase(IImageCollectionBase collection, ComponentDesigner designer) : base(collection, designer) {
		}
		protected override IEnumerable<DesignerActionMethodItem> GetLoadFromFileActions() {
			foreach (var item in base.GetLoadFromFileActions())
				yield return item;
			yield return new DesignerActionMethodItem(this, "OnAddImageStripClick", Properties.Resources.LoadFromImageStripCommand, Properties.Resources.ImageLoadOptionsCategoryName, true);
		}
		protected override void OnAddImageClick() {
			// Multiselect dialog with an "All Files" entry; each chosen file is added under its
			// file name without the directory, for example "C:\img\open.png" is added as
			// "open.png".
			using(OpenFileDialog dlg = OpenImageFileHelper.Factory[ImageCollectionItemKind.Image].CreateOpenDialog(true, true)) {
				if(dlg.ShowDialog() == DialogResult.OK) {
					Array.ForEach(dlg.FileNames, file => {
						this.Collection.AddImage(ImageCollection.ImageFromFile(file), System.IO.Path.GetFileName(file));
					});
				}
			}
		}
		protected virtual void OnAddImageStripClick() {
			// Single-file dialog, because one strip image is split into several images.
			using(OpenFileDialog dlg = OpenImageFileHelper.Factory[ImageCollectionItemKind.Image].CreateOpenDialog(false, true)) {
				if(dlg.ShowDialog() == DialogResult.OK) {
					Image img = null;
					// A load failure is caught and leaves img null.
					try { img = Image.FromFile(dlg.FileName); } catch { }
					this.Collection.AddImageStrip(img);
				}
			}
		}
		protected override void OnLoadFromGallery() {
			// Only the gallery keeps the current selection; the project-resource and assembly
			// loaders start without it.
			EditImages(typeof(DXGalleryImageInfo), true);
		}
		protected override void OnLoadFromProjectResources() {
			EditImages(typeof(ProjectImageInfo), false);
		}
		protected override void OnLoadFromReferencedAssemblies() {
			EditImages(typeof(SolutionImageInfo), false);
		}
		void EditImages(Type type, bool preserveSelected) {
			ImageCollectionDesignTimeContext context = CreateDesignTimeContext();
			context.ApplyAction = this.ApplyResult;
			context.Type = type;
			context.PreserveSelection = preserveSelected;
			// The factory picks the item factory for the info type and opens it with the prepared
			// context.
			ImageCollectionFactory.Default.GetItemFactory(type).Create(context);
		}
		/// <summary>
		/// Virtual hook so a subclass can give a different context.
		/// </summary>
		protected virtual ImageCollectionDesignTimeContext CreateDesignTimeContext() {
			return new ImageCollectionDesignTimeContext(Collection, ServiceProvider, false, false);
		}
	}
	/// <summary>
	/// Maps each item kind to a helper that knows its description and extensions.
	/// </summary>
	public static class OpenImageFileHelper {
		static Dictionary<ImageCollectionItemKind, FileBaseHelper> factory;
		public static string[] RasterFormats = new string[] { "png", "gif", "jpg", "jpeg", "jpe", "wmf", "emf" };
		public static string[] VectorFormats = new string[] { "svg"};
		public static Dictionary<ImageCollectionItemKind, FileBaseHelper> Factory {
			get {
				// Created on first access and then reused.
				if(factory == null)
					factory = new Dictionary<ImageCollectionItemKind, FileBaseHelper>() {
						{ ImageCollectionItemKind.All, new AllImageHelper() },
						{ ImageCollectionItemKind.Image, new RasterImageHelper() },
						{ ImageCollectionItemKind.Svg, new VectorImageHelper() },
					};
				return factory;
			}
		}
		public class RasterImageHelper : FileBaseHelper {
			public override string Description { get { return "Image file"; } }
			protected override IEnumerable<string> Extensions { get { return OpenImageFileHelper.RasterFormats; } }
		}
		public class VectorImageHelper : FileBaseHelper {
			public override string Description { get { return "Svg Image file"; } }
			protected override IEnumerable<string> Extensions { get { return OpenImageFileHelper.VectorFormats; } }
		}
		/// <summary>
		/// Keeps the base description "File" and lists the raster formats followed by "svg".
		/// </summary>
		public class AllImageHelper : FileBaseHelper {
			protected override IEnumerable<string> Extensions {
				get {
					foreach (var item in OpenImageFileHelper.RasterFormats)
						yield return item;
					foreach (var item in OpenImageFileHelper.VectorFormats)
						yield return item;
				}
			}
		}
		public class FileBaseHelper {
			/// <summary>
			/// The title gets a plural "s" for multiselect, for example "Select Image files";
			/// DefaultExt is the first extension, "png" for raster images.
			/// </summary>
			public OpenFileDialog CreateOpenDialog(bool multiselect, bool includeAllFiles=false) {
				return new OpenFileDialog {
					Title = string.Format("Select {0}", multiselect ? Description+"s" : Description),
					Filter = GetFilterString(includeAllFiles),
					DefaultExt = Extensions.First(),
					Multiselect = multiselect,
				};
			}
			public virtual string Description { get { return "File"; } }
			public string GetFilterString(bool includeAllFiles) {
				// The displayed part uses commas and the filter pattern uses semicolons; for SVG
				// this gives "Svg Image file(*.svg)|*.svg".
				string res = Description + "(" + CreateExtensionsString(Extensions, ",") + ")" + "|" + CreateExtensionsString(Extensions, ";");
				if (includeAllFiles)
					res += "|All Files (*.*)|*.*";
				return res;
			}
			/// <summary>
			/// Joins the extensions as "*.ext" items, each followed by sep, then removes the final
			/// character; that drops the trailing separator because each separator passed here is
			/// one character long.
			/// </summary>
			string CreateExtensionsString(IEnumerable<string> extensions, string sep) {
				string res = null;
				foreach (var ext in extensions)
					res = res + "*." + ext + sep;
				if (res.EndsWith(sep))
					res = res.Remove(res.Length - 1, 1);
				return res;
			}
			protected virtual IEnumerable<string> Extensions { get { return new string[] { }; } }
		}
	}
}
