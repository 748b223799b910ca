/*
 * Draws a cell highlight: an outline in the given colour, then a fill of that colour at alpha 48
 * so the cell content still shows through.
 */
using DevExpress.Utils.Drawing;
using System.Drawing;

namespace DevExpress.Utils.Design {
    static class EditFormGridPaintHelper {
        public static void DrawCellDecorator(GraphicsCache cache, Rectangle bounds, Color color) {
            cache.DrawRectangle(cache.GetPen(color), bounds);
            cache.FillRectangle(cache.GetSolidBrush(Color.FromArgb(48, color)), bounds);
        }
    }
}
