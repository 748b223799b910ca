/*
 * Pairs a resource key with a raster or SVG image; both concrete classes expose the typed image as
 * object through an explicit IVsProjectImage implementation, so callers can handle either kind the
 * same way.
 */
using System.Drawing;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
	public class VsProjectImage<T> where T : class {
		readonly string key;
		readonly T image;
		public VsProjectImage(string key, T image) {
			this.key = key;
			this.image = image;
		}
		public string Key { get { return key; } }
		public T Image { get { return image; } }
	}
	public class VsProjectRasterImage : VsProjectImage<Image>, IVsProjectImage {
		public VsProjectRasterImage(string key, Image image) : base(key, image) { }
		object IVsProjectImage.Image { get => Image;  }
	}
	public class VsProjectVectorImage : VsProjectImage<SvgImage>, IVsProjectImage {
		public VsProjectVectorImage(string key, SvgImage image) : base(key, image) { }
		object IVsProjectImage.Image => Image;
	}
}
