/*
 * Hit tests a point against strips hotLineSz (20) pixels wide along a cell's bounds. Left and
 * right edges signal a column hit, and top and bottom edges signal a row hit.
 */
using System.Drawing;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
    public static class TablePanelCellExtensions {
        const int hotLineSz = 20;
        public static bool IsColumnPoint(this TablePanelCell @this, Point point) {
            return @this.Bounds.LeftBoundRect(hotLineSz).Contains(point) ||
            @this.Bounds.RightBoundRect(hotLineSz).Contains(point);
        }
        public static bool IsRowPoint(this TablePanelCell @this, Point point) {
            return @this.Bounds.TopBoundRect(hotLineSz).Contains(point) ||
            @this.Bounds.BottomBoundRect(hotLineSz).Contains(point);
        }
    }
}
