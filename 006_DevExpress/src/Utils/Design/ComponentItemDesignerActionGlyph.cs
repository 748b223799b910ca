/*
 * Draws a small toggle glyph on the design surface for a component's action popup and tracks mouse
 * hover over it. The constructor prebuilds two DPI-scaled bitmaps, one from each polygon, and
 * takes its adorner from the behavior. Paint picks a bitmap from the behavior's IsPopupOpen flag
 * and adds a translucent overlay while hovered. GetHitTest drives the hover state, and each hover
 * change invalidates just the glyph's bounds on the adorner so the overlay is repainted. The
 * static GetField and GetPropertyValue helpers read members of any object by reflection.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Reflection;
using DevExpress.Utils.Helpers;
using System.ComponentModel;
using System.Windows.Forms.Design.Behavior;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
    public class ComponentItemDesignerActionGlyph : Glyph {
        Image imageClosed;
        Image imageOpened;
        bool mouseOver;
        bool inPaintMethod;
        public ComponentItemDesignerActionGlyph(Rectangle bounds, IComponent component, ComponentItemDesignerActionBehavior behavior)
            : base(behavior) {
            // Both bitmaps are built once here on a white background, so they keep the DPI scale
            // that was current at construction.
            imageClosed = CreateBitmap(Color.White, false);
            imageOpened = CreateBitmap(Color.White, true);
            this.BoundsCore = bounds;
            this.Adorner = behavior.Adorner;
        }
        static SolidBrush HoverBrush = new SolidBrush(Color.FromArgb(50, SystemColors.Highlight));
        /// <summary>
        /// Four points on a 10-unit grid, each multiplied by the current DPI scale and rounded to
        /// whole pixels; at scale 1.5 the point (4, 1) becomes (6, 2). A new array is built on
        /// every read.
        /// </summary>
        protected static PointF[] OpenedPolygon {
            get {
                return new PointF[] { new PointF((int)Math.Round(4f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(1f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(7f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(4f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(7f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(5f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(4f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(8f * DpiProvider.Default.DpiScaleFactor))};
            }
        }
        /// <summary>
        /// Uses the same grid as OpenedPolygon, but its narrow end sits at the left (x = 2) where
        /// OpenedPolygon's sits at the right (x = 7).
        /// </summary>
        protected static PointF[] ClosedPolygon {
            get {
                return new PointF[] { new PointF((int)Math.Round(2f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(4f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(2f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(5f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(6f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(1f * DpiProvider.Default.DpiScaleFactor)),
                    new PointF((int)Math.Round(6f * DpiProvider.Default.DpiScaleFactor), (int)Math.Round(8f * DpiProvider.Default.DpiScaleFactor))};
            }
        }
        public Adorner Adorner { get; private set; }
        public Rectangle BoundsCore { get; internal set; }
        public override Rectangle Bounds { get { return BoundsCore; } }
        Image CreateBitmap(Color color, bool opened) {
            Bitmap res = new Bitmap(ScaleUtils.ScaleValue(10, false), ScaleUtils.ScaleValue(10, false));
            using(Graphics g = Graphics.FromImage(res)) {
                g.Clear(color);
                g.FillPolygon(Brushes.Black, opened ? OpenedPolygon : ClosedPolygon);
                // The border is one pixel smaller than the bitmap because DrawRectangle covers
                // width + 1 pixels, so the right and bottom edges stay inside the image.
                g.DrawRectangle(Pens.Gray, new Rectangle(0, 0, res.Size.Width - 1, res.Size.Height - 1));
            }
            return res;
        }
        internal static object GetField(object component, string name) {
            if(component == null) return null;
            FieldInfo pi = NativeField.Ensure(component.GetType(), name);
            return pi.GetValue(component);
        }
        /// <summary>
        /// The name is looked up as one property, non-public instance first and then public
        /// instance; a null object or an unfound property yields null.
        /// </summary>
        internal static object GetPropertyValue(object obj, string path) {
            if(obj == null) return null;
            object res = obj;
            PropertyInfo pi = obj.GetType().GetProperty(path, BindingFlags.NonPublic | BindingFlags.Instance);
            if(pi == null)
                pi = obj.GetType().GetProperty(path, BindingFlags.Public | BindingFlags.Instance);
            if(pi == null)
                return null;
            res = pi.GetValue(res, null);
            return res;
        }
        protected bool MouseOver {
            get { return mouseOver; }
            set {
                // Only a real change invalidates, so repeated hit tests in the same state cause no
                // repaint.
                if(mouseOver == value) return;
                mouseOver = value;
                InvalidateOwner();
            }
        }
        protected internal void InvalidateOwner() {
            this.Adorner.Invalidate(this.Bounds);
        }
        /// <summary>
        /// Returning a cursor claims the point for this glyph and turns hover on; returning null
        /// outside the bounds turns hover off.
        /// </summary>
        public override Cursor GetHitTest(Point p) {
            if(Bounds.Contains(p)) {
                MouseOver = true;
                return Cursors.Default;
            }
            MouseOver = false;
            return null;
        }
        public ComponentItemDesignerActionBehavior ComponentBehavior { get { return (ComponentItemDesignerActionBehavior)this.Behavior; } }
        public override void Paint(PaintEventArgs pe) {
            // inPaintMethod stops a nested Paint call from drawing again while one is already in
            // progress.
            if(Behavior == null || inPaintMethod) return;
            Image glyphImage = ComponentBehavior.IsPopupOpen ? imageClosed : imageOpened;
            try {
                inPaintMethod = true;
                pe.Graphics.DrawImage(glyphImage, this.Bounds.Left, this.Bounds.Top);
                // The overlay is inset by one pixel so the gray bitmap border stays visible around
                // it.
                if(!MouseOver) return;
                pe.Graphics.FillRectangle(HoverBrush, Rectangle.Inflate(this.Bounds, -1, -1));
            } finally {
                inPaintMethod = false;
            }
        }
    }
}
