/*
 * Raster variant of the project-reference image selection. The form creates a controller and view
 * pair for the edited component. The view accepts RasterFormats and decodes them with
 * Image.FromStream, and the controller previews the focused image as a Bitmap. The form wraps each
 * chosen item in a SolutionImageInfo under its assembly and resource names.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using DevExpress.Utils.Design;
using DevExpress.Utils;
namespace DevExpress.Utils.Design {
	public class RasterProjectImageSelectionForm : BaseProjectImageSelectionForm {
		public RasterProjectImageSelectionForm(ImageCollectionDesignTimeContext context) : base(context) { }
		/// <summary>
		/// Names the "Images" property as the one being edited, whereas the vector form uses
		/// "SvgImages".
		/// </summary>
		protected override string EditingType { get { return "Images"; } }
		protected override string RegistryStorePath { get { return @"Software\Developer Express\Designer\DXImageCollectionEditor\LoadFromProjectReferencesView"; } }
		protected override IProjectAssembliesImagesSelectorView CreateView(IComponent component, IServiceProvider serviceProvider) {
			RasterImagesSelectorController controller = new RasterImagesSelectorController(component, this);
			return new ProjectAssembliesRasterImagesSelectorView(controller, serviceProvider);
		}
		protected override IProjectReferenceImageInfo<object> CreateImageInfo(string assemblyName, KeyValuePair<string, object> imageItem) {
			// The cast fails at runtime unless the stored value really is a Bitmap, which
			// holds for values produced by Image.FromStream here.
			return new SolutionImageInfo(null, (Bitmap)imageItem.Value, assemblyName, imageItem.Key);
		}
	}
	public class RasterImagesSelectorController : ProjectAssembliesImagesSelectorController {
		public RasterImagesSelectorController(IComponent component, IProjectAssembliesImagesSelector owner) : base(component, owner) {
		}
		public override void UpdatePreview(object image) {
			// A null image clears the preview. Any non-Bitmap value makes the cast throw.
			this.Preview.Image = (Bitmap)image;
		}
	}
	public class ProjectAssembliesRasterImagesSelectorView : ProjectAssembliesImagesSelectorView {
		public ProjectAssembliesRasterImagesSelectorView(ProjectAssembliesImagesSelectorController controller, IServiceProvider serviceProvider) : base(controller, serviceProvider) { }
		public override string[] Extensions { get { return OpenImageFileHelper.RasterFormats; } }
		protected override object LoadFromStream(Stream stream) {
			// Invalid image data throws, and RetrieveImages catches that and skips the resource.
			return Image.FromStream(stream);
		}
	}
}
