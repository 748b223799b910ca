/*
 * Design-time drawing and measuring for the table panel. The I-bar methods draw a guide line with
 * perpendicular caps at both ends, using a system pen chosen to contrast with the bar color. The
 * grid extension converts relative row and column weights into weight per resizable pixel, which
 * is used to turn mouse movement into weight changes.
 */
using System.Drawing;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
    public static class GraphicsExtensions {
        public static void DrawHorzIBar(this Graphics @this, XtraLayoutPanelIBar bar, int sz = XtraLayoutPanelIBar.ISize) {
            var pen = GetIBarPen(bar.Color);
            @this.DrawLine(pen, bar.Start, bar.End);
            @this.DrawLine(pen, bar.Start.WithOffset(0, -sz), bar.Start.WithOffset(0, sz));
            @this.DrawLine(pen, bar.End.WithOffset(0, -sz), bar.End.WithOffset(0, sz));
        }
        public static void DrawVertIBar(this Graphics @this, XtraLayoutPanelIBar bar, int sz = XtraLayoutPanelIBar.ISize) {
            var pen = GetIBarPen(bar.Color);
            @this.DrawLine(pen, bar.Start, bar.End);
            @this.DrawLine(pen, bar.Start.WithOffset(-sz, 0), bar.Start.WithOffset(sz, 0));
            @this.DrawLine(pen, bar.End.WithOffset(-sz, 0), bar.End.WithOffset(sz, 0));
        }
        static Pen GetIBarPen(Color color) {
            // A non-empty dark color (brightness below 0.5) gets the light pen, and anything else
            // gets the text pen.
            return (color != Color.Empty && color.GetBrightness()<0.5) ? SystemPens.ControlLight : SystemPens.ControlText;
        }
    }
    public static class TablePanelGridExtensions {
        public static SizeF CalculateRelativeUnitsPerPixel(this TablePanelGrid @this) {
            var horz = CalculateRelativeUnitsPerPixel(@this.Params.TotalHorzWeight, @this.Params.ResizableWidth);
            var vert = CalculateRelativeUnitsPerPixel(@this.Params.TotalVertWeight, @this.Params.ResizableHeight);
            return new SizeF(horz, vert);
        }
        static float CalculateRelativeUnitsPerPixel(float units, float pixels) {
            // A zero weight total or zero resizable size falls back to 0.1 to avoid dividing by
            // zero. For example, a weight of 100 over 400 pixels gives 0.25.
            if(MathHelper.IsZero(units) || MathHelper.IsZero(pixels))
                return 0.1f;
            return MathHelper.Round(units / pixels, 2);
        }
    }
}
