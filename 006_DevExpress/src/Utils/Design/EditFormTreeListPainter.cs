/*
 * A tree-list painter that fills the paint clip rectangle with the look-and-feel's window colour
 * and then runs the normal drawing.
 */
using DevExpress.LookAndFeel;
using DevExpress.Utils.Drawing;
using DevExpress.XtraTreeList.Painter;
using DevExpress.XtraTreeList.ViewInfo;
using System.Drawing;

namespace DevExpress.Utils.Design {
    class EditFormTreeListPainter : TreeListPainter {
        public EditFormTreeListPainter()
            : base() {
        }

        /// <summary>
        /// The background is drawn first, so the base drawing paints over it.
        /// </summary>
        public override void DoDraw(TreeListViewInfo viewInfo, GraphicsCache cache) {
            DrawBackground(viewInfo, cache);
            base.DoDraw(viewInfo, cache);
        }

        private void DrawBackground(TreeListViewInfo viewInfo, GraphicsCache cache) {
            cache.FillRectangle(GetBackgroundColor(viewInfo), cache.PaintArgs.ClipRectangle);
        }

        private Color GetBackgroundColor(TreeListViewInfo viewInfo) {
            return LookAndFeelHelper.GetSystemColor(viewInfo.TreeList.LookAndFeel, SystemColors.Window);
        }
    }
}
