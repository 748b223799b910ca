/*
 * Wraps an image editor view and its view model so a designer can host a resource picker and add
 * gallery items to the project. The base class creates the view model and the view lazily on first
 * access, then initializes the view with that view model, hiding its buttons and filling its
 * parent. Each subclass picks the view model type and the registry path the view uses, and the
 * project variants swap in a selector view built from a design-time context. Disposing releases
 * only the view.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils.MVVM;
using DevExpress.Utils.Svg;

using DevExpress.Utils.Internal;
using DevExpress.Utils.MVVM.Internal;

namespace DevExpress.Utils.Design {
	public class SvgProjectResourcePickerUIWrapper:SvgResourcePickerUIWrapper{
		IImageCollectionDesignTimeContext context;
		/// <summary>
		/// The context's Collection becomes the edited value, with SvgImage as the property type.
		/// </summary>
		public SvgProjectResourcePickerUIWrapper(IImageCollectionDesignTimeContext context) : base(context.Collection, typeof(SvgImage), context.ServiceProvider) {
			this.context = context;
		}
		protected override ImageEditorView CreateEditorView() {
			return new ProjectResourceSelectorEditorView(new ProjectSvgImageHolder(context));
		}
	}
	public class ProjectResourcePickerUIWrapper: ResourcePickerUIWrapper {
		IImageCollectionDesignTimeContext context;
		/// <summary>
		/// Same as the SVG project wrapper, but with Bitmap as the property type and a raster image
		/// holder.
		/// </summary>
		public ProjectResourcePickerUIWrapper(IImageCollectionDesignTimeContext context) : base(context.Collection, typeof(Bitmap), context.ServiceProvider) {
			this.context = context;
		}
		protected override ImageEditorView CreateEditorView() {
			return new ProjectResourceSelectorEditorView(new ProjectDXImageHolder(context));
		}
	}
	public abstract class ResourcePickerUIWrapperBase : IResourcePickerProvider, IDisposable {
		object value;
		Type propertyType;
		IServiceProvider serviceProvider;
		ImageEditorView editorView;
		SvgImageEditorViewModel viewModel;
		protected abstract ImageEditorView CreateEditorView();
		protected abstract SvgImageEditorViewModel CreateViewModel(object value, Type propertyType, IServiceProvider serviceProvider);
		public ResourcePickerUIWrapperBase(object value, Type propertyType, IServiceProvider serviceProvider) {
			this.value = value;
			this.propertyType = propertyType;
			this.serviceProvider = serviceProvider;
		}
		protected IServiceProvider ServiceProvider { get { return serviceProvider; } }
		public ImageEditorView EditorView {
			get {
				if(editorView == null) {
					editorView = CreateEditorView();
					// Reading ViewModel here creates the view model on first use, so the view and
					// IResourcePickerProvider.ResourceHelper share one instance.
					editorView.InitializeViewModel<SvgImageEditorViewModel>(value, propertyType, serviceProvider, ViewModel);
					// These settings are applied after CreateEditorView returns, so they hold for
					// every subclass, including the project selector views.
					editorView.ShowButtons = false;
					editorView.Dock = DockStyle.Fill;
				}
				return editorView;
			}
		}
		protected SvgImageEditorViewModel ViewModel {
			get {
				return viewModel ?? (viewModel = CreateViewModel(value, propertyType, serviceProvider));
			}
		}
		IResourceImageProjectHelper IResourcePickerProvider.ResourceHelper {
			get { return ViewModel.ResourceHelper; }
		}
		public object AddItemToProject(DXImageGalleryItem item) {
			// Imports only when nothing is selected yet; if the view already has an EditValue,
			// that value is returned and the item is ignored.
			if(EditorView.EditValue == null)
				EditorView.ImportToProject(new DXImageGalleryItem[] { item });
			return EditorView.EditValue;
		}
		public void Dispose() {
			Dispose(true);
		}
		protected virtual void Dispose(bool disposing) {
			if(disposing) {
				// Clearing the field lets a later EditorView read build a fresh view; the view
				// model is kept and is not disposed.
				if(editorView != null) editorView.Dispose();
				editorView = null;
			}
		}
	}
	public class ResourcePickerUIWrapper : ResourcePickerUIWrapperBase {
		public ResourcePickerUIWrapper(object value, Type type, IServiceProvider provider) : base(value, type, provider) { }
		protected override ImageEditorView CreateEditorView() {
			return new ImageEditorView() { Dock = DockStyle.Fill, RegistryStoreRelativePath = @"DXImageEditor" };
		}
		protected override SvgImageEditorViewModel CreateViewModel(object value, Type propertyType, IServiceProvider serviceProvider) {
			// Builds the view model through POCOSource and VS2022Proxy; the raster, SVG and
			// all-images wrappers differ only in view model type and registry path.
			return VS2022Proxy.ResolveShellAssemblyIfRequired<ImageEditorViewModel>(() => POCOSource.Create<ImageEditorViewModel>(() => new ImageEditorViewModel(value, serviceProvider)));
		}
	}
	public class SvgResourcePickerUIWrapper:ResourcePickerUIWrapperBase{
		public SvgResourcePickerUIWrapper(object value, Type type, IServiceProvider provider) : base(value, type, provider) { }
		protected override ImageEditorView CreateEditorView() {
			return new ImageEditorView() { Dock = DockStyle.Fill, RegistryStoreRelativePath = @"SvgImageEditor" };
		}
		protected override SvgImageEditorViewModel CreateViewModel(object value, Type propertyType, IServiceProvider serviceProvider) {
			return VS2022Proxy.ResolveShellAssemblyIfRequired<SvgImageEditorViewModel>(() => POCOSource.Create<SvgImageEditorViewModel>(() => new SvgImageEditorViewModel(value, serviceProvider)));
		}
	}
	public class AllResourcePickerUIWrapper : ResourcePickerUIWrapperBase {
		public AllResourcePickerUIWrapper(object value, Type type, IServiceProvider provider) : base(value, type, provider) { }
		protected override ImageEditorView CreateEditorView() {
			return new ImageEditorView() { Dock = DockStyle.Fill, RegistryStoreRelativePath = @"ImageOptionsEditor" };
		}
		protected override SvgImageEditorViewModel CreateViewModel(object value, Type propertyType, IServiceProvider serviceProvider) {
			return VS2022Proxy.ResolveShellAssemblyIfRequired<ImageOptionsEditorViewModel>(() => POCOSource.Create<ImageOptionsEditorViewModel>(() => new ImageOptionsEditorViewModel(value, serviceProvider)));
		}
	}
}
