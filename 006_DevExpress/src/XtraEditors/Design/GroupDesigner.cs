/*
 * Designer for parent panel controls that paints design-time adornments. It first draws the snap
 * grid when the grid is enabled. It then draws a dashed border, but only around a PanelControl
 * whose own border style is NoBorder.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.Utils.Native;
using DevExpress.Utils.Paint;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Drawing;
using DevExpress.Utils;
using DevExpress.Utils.Design.Drawing;
namespace DevExpress.XtraEditors.Design {
    public class GroupDesigner : DevExpress.Utils.Design.BaseParentControlDesigner {
        protected override void OnPaintAdornments(System.Windows.Forms.PaintEventArgs pe) {
            if (DrawGrid) {
                Rectangle rect = Control.DisplayRectangle;
                // The grid covers the display rectangle enlarged by one pixel in each dimension;
                // for example, 100x50 becomes 101x51.
                rect.Width ++;
                rect.Height ++;
                ControlPaint.DrawGrid(pe.Graphics, rect, GridSize, Control.BackColor);
            }
            DrawBorder(pe.Graphics);
        }
        protected virtual void DrawBorder(Graphics graphics) {
            // Skips the border for a component whose type is named PanelControl but whose assembly
            // hash code differs from the hash code of the assembly that defines
            // DevExpress.XtraEditors.PanelControl.
            if(typeof(DevExpress.XtraEditors.PanelControl).Assembly.GetHashCode() != Component.GetType().Assembly.GetHashCode() 
                && Component.GetType().Name == "PanelControl") return;
            // Returns early for controls that are not a PanelControl, and for panels that already
            // draw a border of their own.
            if(Panel == null) return;
            if(Panel.BorderStyle != BorderStyles.NoBorder) return ;
            DrawBorder(graphics, Panel, Panel.BackColor);
        }
        public PanelControl Panel { get { return Control as PanelControl; } }

        public static void DrawBorder(Graphics graphics, Control control, Color backColor) {
            DevExpress.Utils.Drawing.DXControlPaint.DrawDashedBorder(graphics, control, backColor);
        }
        protected override bool CanUseComponentSmartTags { get { return true; } }
    }
}
