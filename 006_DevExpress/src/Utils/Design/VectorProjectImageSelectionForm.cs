/*
 * Vector counterpart of the raster selection form. The view accepts VectorFormats and decodes each
 * resource with SvgBitmap.FromStream. The controller previews the SvgImage held by the focused
 * item. The form wraps each chosen item in a ProjectReferenceSvgImageInfo under its assembly and
 * resource names.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using DevExpress.Utils.Design;
using DevExpress.Utils;
using DevExpress.Utils.Svg;
namespace DevExpress.Utils.Design {
	public class VectorProjectImageSelectionForm : BaseProjectImageSelectionForm {
		public VectorProjectImageSelectionForm(IImageCollectionDesignTimeContext context) : base(context) { }
		protected override string EditingType { get { return "SvgImages"; } }
		protected override string RegistryStorePath { get { return @"Software\Developer Express\Designer\SvgImageCollectionEditor\LoadFromProjectReferencesView"; } }
		protected override IProjectAssembliesImagesSelectorView CreateView(IComponent component, IServiceProvider serviceProvider) {
			VectorImagesSelectorController controller = new VectorImagesSelectorController(component, this);
			return new ProjectAssembliesVectorImagesSelectorView(controller, serviceProvider);
		}
		protected override IProjectReferenceImageInfo<object> CreateImageInfo(string assemblyName, KeyValuePair<string, object> svgImageItem) {
			// The value must be an SvgBitmap, as produced by LoadFromStream below, or the cast
			// throws.
			return new ProjectReferenceSvgImageInfo(null, (SvgBitmap)svgImageItem.Value, assemblyName, svgImageItem.Key);
		}
	}
	public class VectorImagesSelectorController : ProjectAssembliesImagesSelectorController {
		public VectorImagesSelectorController(IComponent component, IProjectAssembliesImagesSelector owner) : base(component, owner) { }
		public override void UpdatePreview(object image) {
			// The as cast means that a null or non-SvgBitmap value clears the preview instead of
			// throwing.
			this.Preview.SvgImage = (image as SvgBitmap)?.SvgImage;
		}
	}
	public class ProjectAssembliesVectorImagesSelectorView : ProjectAssembliesImagesSelectorView {
		public ProjectAssembliesVectorImagesSelectorView(ProjectAssembliesImagesSelectorController controller, IServiceProvider serviceProvider) : base(controller, serviceProvider) { }
		public override string[] Extensions { get { return OpenImageFileHelper.VectorFormats; } }
		protected override object LoadFromStream(Stream stream) {
			// Unreadable SVG data throws here, and RetrieveImages catches that and skips the
			// resource.
			return SvgBitmap.FromStream(stream);
		}
	}
}
