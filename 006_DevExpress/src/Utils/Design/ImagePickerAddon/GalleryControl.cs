/*
 * Provides gallery pieces for the picker: a gallery item whose image options always rasterize SVG
 * images with GDI+, whatever the global rendering setting is; a group that carries placeholder
 * text for when it is empty; and a gallery control that swaps in its own gallery object.
 */
using System.Drawing;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Gallery;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.Utils.Drawing;

namespace DevExpress.Utils.Design.ImagePickerAddon {
    public class FastSvgGalleryItem : GalleryItem {
        protected override GalleryItemImageOptions CreateImageOptions() {
            return new FastSvgGalleryItemImageOptions(this);
        }
    }
    public class FastSvgGalleryItemImageOptions : GalleryItemImageOptions {
        public FastSvgGalleryItemImageOptions(FastSvgGalleryItem item)
            : base(item) {
        }

        /// <summary>
        /// Switches the global SVG rendering mode to GDI+ only for this conversion; the finally
        /// block restores the previous mode even if the base call throws.
        /// </summary>
        protected override Image GetImageFromSvg(Size userSvgImageSize, bool scaleSvgImageSize, Utils.Design.ISvgPaletteProvider palette) {
            Image img = null;
            var oldMode = DevExpress.XtraEditors.WindowsFormsSettings.SvgImageRenderingMode;
            try {
                DevExpress.XtraEditors.WindowsFormsSettings.SvgImageRenderingMode = DevExpress.Utils.Svg.SvgImageRenderingMode.GDIPlus;
                img = base.GetImageFromSvg(userSvgImageSize, scaleSvgImageSize, palette);
            }
            finally {
                DevExpress.XtraEditors.WindowsFormsSettings.SvgImageRenderingMode = oldMode;
            }
            return img;
        }
    }
    internal class CustomGalleryItemGroup : GalleryItemGroup {
        public CustomGalleryItemGroup() {
            // Default placeholder, which callers may replace through the setter.
            EmptyGroupText = "Empty Group";
        }

        public string EmptyGroupText { get; set; }
    }
    class CustomGalleryControl : GalleryControl {
        /// <summary>
        /// Replaces the control's standard gallery object with the custom one.
        /// </summary>
        protected override GalleryControlGallery CreateGallery() {
            return new CustomGalleryControlGallery(this);
        }
    }
}
