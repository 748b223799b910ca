/*
 * Turns a grid line into a hit rectangle of the given thickness, centered across the line and
 * spanning from Start to End.
 */
using System.Drawing;
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
    public static class XtraGridLineExtensions {
        public static Rectangle CreateRect(this TablePanelVertGridLine @this, int width) {
            Point start = @this.Start;
            Point end = @this.End;
            // Integer halving puts the odd pixel after the line. For a width of 5 the rectangle
            // starts at X - 2.
            return new Rectangle(start.X - width / 2, start.Y, width, end.Y - start.Y);
        }
        public static Rectangle CreateRect(this TablePanelHorzGridLine @this, int height) {
            Point start = @this.Start;
            Point end = @this.End;
            return new Rectangle(start.X, start.Y - height / 2, end.X - start.X, height);
        }
    }
}
