using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars.Ribbon.Gallery;

namespace DevExpress.Utils.Design {
	#region Enums
	/// <summary>
	/// The kind of images an editor or a file dialog deals with: raster images (under any of their names, as the
	/// editors' and dialogs' tables are keyed by one of them), vector images, or both.
	/// </summary>
	public enum ImageCollectionItemKind { All, Image, Svg, Any = All, Bitmap = Image, Raster = Image, DevExpress_Images = Image }
	/// <summary>
	/// The style of an image of the image gallery.
	/// </summary>
	public enum DXImageGalleryItemType { Office2013, DevAV, Colored, GrayScaled }
	public enum DXImageGalleryItemSize { Small, Large }
	public enum ItemSizeFilter { AnySize, Small, Large }
	/// <summary>
	/// Where the image picker took the image from.
	/// </summary>
	public enum DXImageGalleryImageSource { Default, Resources, Gallery }
	/// <summary>
	/// Where an image picked from the gallery goes: the form's resources, the project's resources,
	/// or used straight from the image assembly.
	/// </summary>
	public enum DXImageGalleryResourceType { Form, Project, ImageAssembly }
	public enum ImageFileType { Raster, Vector }
	/// <summary>
	/// The pages the image picker offers.
	/// </summary>
	[Flags]
	public enum ImageTypeEditing { None = 0, Resources = 1, Raster = 2, Vector = 4 }
	public enum ImagePickerContentShowMode { All, ProjectResourceScope }
	#endregion

	#region Image picker
	/// <summary>
	/// The image picker dialog as its pages see it.
	/// </summary>
	public interface IImagePickerForm {
		IServiceProvider ServiceProvider { get; }
		ImagePickerFormOptions Options { get; }
		ImagePickerFormPropertyStore Store { get; }
		object EditValue { get; }
		void ShowWaitPanel();
		void HideWaitPanel();
		void SetResetButtonEnabled(bool enabled);
		void SetResetButtonVisibility(bool visibility);
		void Close(DialogResult result);
	}
	/// <summary>
	/// What a picker page edits resources through: the editor view and the project's resource
	/// helper.
	/// </summary>
	public interface IResourcePickerProvider : IDisposable {
		ImageEditorView EditorView { get; }
		IResourceImageProjectHelper ResourceHelper { get; }
	}
	/// <summary>
	/// The project resources an image goes into.
	/// </summary>
	public interface IResourceImageProjectHelper {
		System.CodeDom.Compiler.CodeDomProvider CodeProvider { get; }
		void RequestProjectResourceType(IProjectChangeSetHandler handler);
		void LoadProjectResXFiles(object value);
		ResourceInfo GetSelectedResourceInfo(object selectedImage);
		void LoadValueFromResX(string fullResXFilePath, string resXName, string resXFilePath, string customNamespace);
		void WriteImportedResources(Dictionary<string, Dictionary<string, ImportedResourceInfo>> importedResources,
			Dictionary<string, string> resXFilePathsCore,
			Dictionary<string, Dictionary<string, DeliveredResourceInfoWithType>> existingResourcesCore, string selectedResource);
	}
	/// <summary>
	/// Turns the images picked in a gallery into the infos of an image collection.
	/// </summary>
	public interface IChangeSetHandler {
		IList<ImageInfo> ApplyChanges(ChangeSetItem[] changeSet);
	}
	/// <summary>
	/// A change-set handler that puts images into the project's resources, told the type that
	/// holds them.
	/// </summary>
	public interface IProjectChangeSetHandler : IChangeSetHandler {
		Type ResourceType { get; set; }
		string ResourceTypeString { get; set; }
	}
	/// <summary>
	/// The state of an image collection being edited at design time.
	/// </summary>
	public interface IImageCollectionDesignTimeContext {
		IImageCollectionBase Collection { get; }
		IEnumerable<IImageInfo<object>> GetImageInfo();
		IServiceProvider ServiceProvider { get; }
		IImagePickerForm Form { get; }
		bool InCollectionEditor { get; }
		IComponent Component { get; }
	}
	/// <summary>
	/// The owner of a project-resource picker: which image type it picks and the images already
	/// chosen.
	/// </summary>
	public interface IProjectImagePickerOwner {
		Type Type { get; }
		IServiceProvider ServiceProvider { get; }
		IImageCollectionDesignTimeContext DesignTimeContext { get; }
		bool IsSelected(ProjectImage image);
	}
	/// <summary>
	/// The gallery control of an image picker page.
	/// </summary>
	public interface IImageGalleryControl {
		object EditValue { get; }
		bool Visible { get; set; }
		StandaloneGallery GalleryControl { get; }
		IEnumerable<object> GetValues();
		void InitServices(IServiceProvider serviceProvider, IResourcePickerProvider defaultResPickerSvcProvider, ITopFormOptionsProvider optionsProvider);
		void DoLoad();
		void SaveProperties(ImagePickerFormPropertyStore store);
		void RestoreProperties(ImagePickerFormPropertyStore store);
		IAsyncResult BeginInvoke(Delegate method);
		event GallerySelectedItemChanged SelectedItemChanged;
	}
	public delegate void GallerySelectedItemChanged(object sender, DXImageGalleryItem item);
	/// <summary>
	/// What a gallery page needs to know of the picker dialog's options.
	/// </summary>
	public interface ITopFormOptionsProvider {
		bool IsAsync { get; }
		bool AllowMultiSelect { get; }
		Size? DesiredImageSize { get; }
		DXImageGalleryResourceType ResourceType { get; }
	}
	/// <summary>
	/// A gallery item that holds an image of type T.
	/// </summary>
	public interface IImageGalleryItem<T> where T : class {
		T Image { get; }
	}
	/// <summary>
	/// A UI that the gallery filter hides categories and items in.
	/// </summary>
	public interface IFilterableUI {
		void FilterCategories(Func<DXImageGalleryCategory, bool> isVisible);
		void FilterItems(Func<DXImageGalleryItem, bool> isVisible);
	}
	/// <summary>
	/// The filter panel of a gallery of the image picker add-on.
	/// </summary>
	public interface IFilterControl {
		Control Control { get; }
		void InitControl(DevExpress.Utils.Design.ImagePickerAddon.ContentFilterModel filterModel, ImageGalleryStorage storage);
	}
	/// <summary>
	/// Which images a gallery page shows and what is selected in it.
	/// </summary>
	public class DXImageGalleryControlOptions {
		public DXImageGalleryControlOptions() {
			UseLargeImages = UseSmallImages = true;
			UseColoredImages = UseGrayScaledImages = UseOffice2013Images = UseDevAVImages = true;
		}
		public DXImageGalleryItem SelectedItem { get; set; }
		public bool IsAsync { get; set; }
		public bool AllowMultiSelect { get; set; }
		public bool UseLargeImages { get; set; }
		public bool UseSmallImages { get; set; }
		public bool UseColoredImages { get; set; }
		public bool UseGrayScaledImages { get; set; }
		public bool UseOffice2013Images { get; set; }
		public bool UseDevAVImages { get; set; }
	}
	/// <summary>
	/// An icon of an icon font in the gallery: the glyph number and the colour it is drawn in.
	/// </summary>
	public class FontIconGalleryItem : VectorImageGalleryItem {
		SvgImage image;
		public FontIconGalleryItem(int glyphNumber, SvgImage svgImage, ISkinProvider provider, string imageName, string categoryName, DevExpress.Utils.Design.Svg.SvgImageMetadata metadata, string colorName, string colorHexValue, string caption)
			: base(imageName, svgImage, provider, caption, categoryName, metadata) {
			GlyphNumber = glyphNumber;
			ColorName = colorName;
			ColorHexValue = colorHexValue;
			Caption = caption;
			image = svgImage;
		}
		/// <summary>
		/// The same icon drawn anew (in another colour).
		/// </summary>
		public FontIconGalleryItem(SvgImage svgImage, FontIconGalleryItem source)
			: this(source.GlyphNumber, svgImage, null, source.Uri, source.CategoryName, source.Metadata, source.ColorName, source.ColorHexValue, source.Caption) {
		}
		public int GlyphNumber { get; private set; }
		public string Caption { get; private set; }
		public string ColorName { get; set; }
		public string ColorHexValue { get; set; }
		public new SvgImage SvgImage { get { return image; } }
		public void UpdateImage(SvgImage svgImage) {
			if(svgImage != null) image = svgImage;
		}
	}
	/// <summary>
	/// The gallery service of the image picker.
	/// </summary>
	public interface IDXGalleryService {
	}
	/// <summary>
	/// The gallery service DXGalleryServiceProvider hands out; nothing asks it for more than being
	/// there.
	/// </summary>
	public class DXGalleryServiceImp : IDXGalleryService {
	}
	/// <summary>
	/// The assembly the image gallery's images come from: the image assembly when it is loaded
	/// or can be loaded beside this one, else none (the gallery stays empty).
	/// </summary>
	public static class DxImageAssemblyUtil {
		public const string ImageAssemblyName = "DevExpress.Images";
		static Assembly imageAssembly;
		static object imageProvider;
		public static Assembly ImageAssembly {
			get {
				if(imageAssembly == null) {
					imageAssembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(x => x.GetName().Name == ImageAssemblyName);
					if(imageAssembly == null) {
						// Beside this assembly where it was loaded from (its code base: a shadow copy's location is elsewhere).
						string path = Path.Combine(Path.GetDirectoryName(new Uri(typeof(DxImageAssemblyUtil).Assembly.CodeBase).LocalPath) ?? string.Empty, ImageAssemblyName + ".dll");
						if(File.Exists(path)) imageAssembly = Assembly.LoadFrom(path);
					}
				}
				return imageAssembly;
			}
		}
		/// <summary>
		/// Tells which images of the image assembly the gallery shows.
		/// </summary>
		public static object ImageProvider { get { return imageProvider ?? (imageProvider = new ImagesProvider()); } }
		sealed class ImagesProvider : IDXImagesProvider {
			public bool IsBrowsable(string key) {
				return !string.IsNullOrEmpty(key) && !key.StartsWith("_", StringComparison.Ordinal);
			}
		}
	}
	/// <summary>
	/// An image property has a related index, key or URI property (Image and ImageIndex,
	/// ImageUri...): when the image is set or cleared, the related one is reset so that it no
	/// longer overrides the image.
	/// </summary>
	public static class RelatedPropertyResolver {
		static readonly string[] RelatedSuffixes = { "Index", "Uri", "Key" };
		public static void ResetRelatedProperty(object owner, PropertyDescriptor imageProperty) {
			if(owner == null || imageProperty == null) return;
			PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(owner);
			foreach(string suffix in RelatedSuffixes) {
				PropertyDescriptor related = properties[imageProperty.Name + suffix];
				if(related != null && !related.IsReadOnly && related.CanResetValue(owner))
					related.ResetValue(owner);
			}
		}
		public static void Check(ImagePickerFormOptions options, object owner, PropertyDescriptor property, IServiceProvider provider, object newValue) {
			if(newValue != null) ResetRelatedProperty(owner, property);
		}
		public static void Check(ImagePickerFormOptions options, ITypeDescriptorContext context, IServiceProvider provider, object newValue) {
			if(context == null || newValue == null) return;
			ResetRelatedProperty(context.Instance, context.PropertyDescriptor);
		}
	}
	#endregion

	#region Image infos of the designers
	/// <summary>
	/// An image of the image gallery, kept by its URI.
	/// </summary>
	public interface IDXGalleryImageInfo<T> : IImageInfo<T> {
		string Uri { get; }
	}
	/// <summary>
	/// An image of the project's resources: the resource name and the type that holds it.
	/// </summary>
	public interface IProjectImageInfo<T> : IImageInfo<T> {
		Type ResourceType { get; }
		string ResourceName { get; set; }
	}
	/// <summary>
	/// An image embedded in an assembly the project references.
	/// </summary>
	public interface IProjectReferenceImageInfo<T> : IImageInfo<T> {
		string AssemblyName { get; }
		string ManifestResourceName { get; }
	}
	public class DXGalleryImageInfo : ImageInfo, IDXGalleryImageInfo<object> {
		public DXGalleryImageInfo(string name, string uri, Image image) : base(name, image) {
			Uri = uri;
		}
		public string Uri { get; private set; }
	}
	public class ProjectImageInfo : ImageInfo, IProjectImageInfo<object> {
		public ProjectImageInfo(string name, Image image, Type resourceType, string resourceName) : base(name, image) {
			ResourceType = resourceType;
			ResourceName = resourceName;
		}
		/// <summary>
		/// The type that holds the resource is known by name only; its type is looked up among the
		/// loaded assemblies.
		/// </summary>
		public ProjectImageInfo(string name, Image image, string resourceTypeName, string resourceName)
			: this(name, image, DevExpress.Data.Internal.SafeTypeResolver.GetKnownUserType(resourceTypeName, false), resourceName) {
		}
		public Type ResourceType { get; private set; }
		public string ResourceName { get; set; }
	}
	public class SolutionImageInfo : ImageInfo, IProjectReferenceImageInfo<object> {
		public SolutionImageInfo(string name, Image image, string assemblyName, string manifestResourceName)
			: base(name ?? Path.GetFileNameWithoutExtension(manifestResourceName ?? string.Empty), image) {
			AssemblyName = assemblyName;
			ManifestResourceName = manifestResourceName;
		}
		public string AssemblyName { get; private set; }
		public string ManifestResourceName { get; private set; }
	}
	/// <summary>
	/// A vector image embedded in an assembly the project references.
	/// </summary>
	public class ProjectReferenceSvgImageInfo : SvgImageInfo, IProjectReferenceImageInfo<object> {
		public ProjectReferenceSvgImageInfo(string name, SvgBitmap image, string assemblyName, string manifestResourceName)
			: base(name ?? Path.GetFileNameWithoutExtension(manifestResourceName ?? string.Empty), image) {
			AssemblyName = assemblyName;
			ManifestResourceName = manifestResourceName;
		}
		public string AssemblyName { get; private set; }
		public string ManifestResourceName { get; private set; }
	}
	/// <summary>
	/// An image of the project's resources as the image editors list it: its resource key and the image (a
	/// bitmap or a vector image).
	/// </summary>
	public interface IVsProjectImage {
		string Key { get; }
		object Image { get; }
	}
	public class DXGallerySvgImageInfo : SvgImageInfo, IDXGalleryImageInfo<object> {
		public DXGallerySvgImageInfo(string name, SvgBitmap image, string uri) : base(name, image) {
			Uri = uri;
		}
		public string Uri { get; private set; }
	}
	public class ProjectSvgImageInfo : SvgImageInfo, IProjectImageInfo<object> {
		public ProjectSvgImageInfo(string name, SvgBitmap image, Type resourceType, string resourceName) : base(name, image) {
			ResourceType = resourceType;
			ResourceName = resourceName;
		}
		public Type ResourceType { get; private set; }
		public string ResourceName { get; set; }
	}
	#endregion
}
