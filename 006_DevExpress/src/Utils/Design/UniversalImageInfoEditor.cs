/*
 * Paints a thumbnail for image values in the property grid, accepting an image info, ImageOptions,
 * SvgBitmap, SvgImage or raster Image, and falling back to the base painting when none of them
 * renders.
 */
using System.Drawing;
using System.Drawing.Design;
using DevExpress.Skins;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
    public class UniversalImageInfoEditor : UITypeEditor {
        public override bool GetPaintValueSupported(System.ComponentModel.ITypeDescriptorContext context) {
            return true;
        }
        public override void PaintValue(PaintValueEventArgs e) {
            Rectangle bounds = e.Bounds;
            // Shrinks the area by one pixel on each side, so a 20x16 cell draws an 18x14 image.
            bounds.Inflate(-1, -1);
            // The info's Bitmap is tried first, then the value itself, so values that are not
            // image infos still render.
            Image image = RenderToImage((e.Value as IImageInfo<object>)?.Bitmap, bounds) ?? RenderToImage(e.Value, bounds);
            if(image == null) {
                base.PaintValue(e);
                return;
            }
            e.Graphics.DrawImage(image, bounds);
        }
        Image RenderToImage(object value, Rectangle bounds) {
            return FromImageOptions(value, bounds) ?? FromVector(value, bounds) ?? FromRaster(value, bounds);
        }
        Image FromImageOptions(object value, Rectangle bounds) {
            return (value as ImageOptions)?.GetImage(null, Utils.Drawing.ObjectState.Normal);
        }
        Image FromRaster(object value, Rectangle bounds) {
            return value as Bitmap ?? value as Image;
        }
        Image FromVector(object value, Rectangle bounds) {
            // SVG values are rendered at the inset bounds size, with SvgBitmap tried before
            // SvgImage.
            var renderedBitmap = (value as Utils.Svg.SvgBitmap)?.Render(bounds.Size, null, DefaultBoolean.Default, DefaultBoolean.Default);
            if(renderedBitmap != null) return renderedBitmap;
            return (value as Utils.Svg.SvgImage)?.Render(bounds.Size, null, DefaultBoolean.Default, DefaultBoolean.Default);
        }
    }
}
