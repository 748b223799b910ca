/*
 * Lets the user resize tile items by dragging around the first item of either a tile view or a
 * tile control. ResizableTile hides the two hosts: each adapter forwards its host's mouse and
 * paint events and maps ItemSize onto the host's options. ItemResizeHelper listens to those
 * events. Every paint reads the first item's bounds and rebuilds eight drag zones around it. Mouse
 * down over a zone records the starting size, mouse move recomputes the size from the pointer
 * delta, and mouse up ends the drag and raises ItemSizeChanged if the size differs. During a drag,
 * paint draws the current size centred on the item.
 */
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.TableLayout;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Tile;
using DevExpress.XtraGrid.Views.Tile.ViewInfo;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.Utils.Design {
    /// <summary>
    /// Subclasses wire the protected Raise methods directly as handlers of their host's events, so
    /// subscribers here receive the host's own sender and arguments.
    /// </summary>
    public abstract class ResizableTile {
        public event MouseEventHandler MouseMove;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event PaintEventHandler Paint;
        protected void RaiseMouseMove(object sender, MouseEventArgs args) {
            if(MouseMove != null)
                MouseMove(sender, args);
        }
        protected void RaiseMouseDown(object sender, MouseEventArgs args) {
            if(MouseDown != null)
                MouseDown(sender, args);
        }
        protected void RaiseMouseUp(object sender, MouseEventArgs args) {
            if(MouseUp != null)
                MouseUp(sender, args);
        }
        protected void RaisePaint(object sender, PaintEventArgs args) {
            if(this.Paint != null)
                this.Paint(sender, args);
        }
        public abstract ITileControl ITileControl { get; }
        public abstract Size ItemSize { get; set; }
        public abstract void Invalidate();
    }
    public class TileViewResizableTileAdapter : ResizableTile {
        TileView view;
        public TileViewResizableTileAdapter(TileView view) {
            this.view = view;
            this.view.MouseMove += new MouseEventHandler(RaiseMouseMove);
            this.view.MouseDown += new MouseEventHandler(RaiseMouseDown);
            this.view.MouseUp += new MouseEventHandler(RaiseMouseUp);
            // Mouse input comes from the view, but painting comes from the owning GridControl.
            this.view.GridControl.Paint += RaisePaint;
        }
        public override ITileControl ITileControl {
            // The view's view info is what serves as the ITileControl here.
            get { return view.GetViewInfo(); }
        }
        public override Size ItemSize {
            get { return view.OptionsTiles.ItemSize; }
            set { view.OptionsTiles.ItemSize = value; }
        }
        public override void Invalidate() {
            view.Invalidate();
        }
    }
    public class TileControlResizableTileAdapter : ResizableTile {
        TileControl control;
        public TileControlResizableTileAdapter(TileControl control) {
            this.control = control;
            this.control.MouseMove += new MouseEventHandler(RaiseMouseMove);
            this.control.MouseDown += new MouseEventHandler(RaiseMouseDown);
            this.control.MouseUp += new MouseEventHandler(RaiseMouseUp);
            this.control.Paint += RaisePaint;
        }
        public override ITileControl ITileControl {
            get { return control; }
        }
        public override Size ItemSize {
            // Width maps to LargeItemWidth and height to ItemSize; for example, LargeItemWidth 200
            // and ItemSize 120 give a size of 200 x 120.
            get {
                int w = ITileControl.Properties.LargeItemWidth;
                int h = ITileControl.Properties.ItemSize;
                return new Size(w, h);
            }
            set {
                // BeginUpdate and EndUpdate wrap both assignments so they apply as one change, and
                // finally keeps the pair balanced if an assignment throws.
                ITileControl.BeginUpdate();
                try {
                    ITileControl.Properties.ItemSize = value.Height;
                    ITileControl.Properties.LargeItemWidth = value.Width;
                }
                finally {
                    ITileControl.EndUpdate();
                }
            }
        }
        public override void Invalidate() {
            control.Invalidate();
        }
    }
    public class ItemResizeHelper {
        ResizableTile resizable;
        /// <summary>
        /// The size captured at mouse down; every move computes the new size from this base, not
        /// from the previous move.
        /// </summary>
        Size prevItemSize;
        /// <summary>
        /// Non-null exactly while a drag is in progress.
        /// </summary>
        ItemDragZone activeDragZone;
        List<ItemDragZone> zones = new List<ItemDragZone>();
        bool drawDebug;
        /// <summary>
        /// Lower bound applied separately to width and height during a drag.
        /// </summary>
        const int minSize = 30;
        public event EventHandler ItemSizeChanged;
        public ItemResizeHelper(ResizableTile resizable) {
            this.resizable = resizable;
            this.resizable.MouseMove += view_MouseMove;
            this.resizable.MouseDown += view_MouseDown;
            this.resizable.MouseUp += view_MouseUp;
            this.resizable.Paint += GridControl_Paint;
            drawDebug = false;
        }
        void RaiseItemSizeChanged() {
            if(ItemSizeChanged != null)
                ItemSizeChanged(this, EventArgs.Empty);
        }
        Rectangle itemBounds;
        Rectangle ItemBounds {
            get { return itemBounds; }
            // Zones are rebuilt only when the bounds actually change, not on every paint.
            set {
                if(itemBounds == value)
                    return;
                itemBounds = value;
                UpdateResizeZones(ItemBounds);
            }
        }
        bool InResize {
            get { return activeDragZone != null; }
        }
        /// <summary>
        /// CalcDragZoneHit returns the first zone that contains the point, so where zones overlap,
        /// the earlier one in this list wins.
        /// </summary>
        void UpdateResizeZones(Rectangle rect) {
            zones.Clear();
            zones.Add(new ItemDragZoneTop(rect));
            zones.Add(new ItemDragZoneBottom(rect));
            zones.Add(new ItemDragZoneLeft(rect));
            zones.Add(new ItemDragZoneRight(rect));
            zones.Add(new ItemDragZoneLeftTop(rect));
            zones.Add(new ItemDragZoneLeftBottom(rect));
            zones.Add(new ItemDragZoneRightTop(rect));
            zones.Add(new ItemDragZoneRightBottom(rect));
        }
        /// <summary>
        /// The first item of the first group is the reference item. Null view info, no groups or no
        /// items give null, and painting then skips everything, including the zone update.
        /// </summary>
        TileItemViewInfo GetItemInfo(ITileControl iTileControl) {
            if(iTileControl == null || iTileControl.ViewInfo == null)
                return null;
            if(iTileControl.ViewInfo.Groups.Count == 0)
                return null;
            if(iTileControl.ViewInfo.Groups[0].Items.Count == 0)
                return null;
            return iTileControl.ViewInfo.Groups[0].Items[0];
        }
        void GridControl_Paint(object sender, PaintEventArgs e) {
            TileItemViewInfo itemInfo = GetItemInfo(resizable.ITileControl);
            if(itemInfo == null)
                return;
            // Refreshed on each paint so the zones follow the item after a resize or relayout.
            ItemBounds = itemInfo.Bounds;
            if(InResize) {
                Size size = resizable.ItemSize;
                string text = string.Format("{0} x {1}", size.Width, size.Height);
                Size textSize;
                using(GraphicsCache cache = new GraphicsCache(e.Graphics)) {
                    // The text is measured with the empty appearance. Items2Panel then centres a
                    // box of that size inside the item, and the backdrop is that box inflated by
                    // 10 pixels on each side and filled with black at alpha 175.
                    textSize = AppearanceObject.EmptyAppearance.CalcTextSize(cache, text, -1).ToSize();
                } 
                Rectangle textBounds = Rectangle.Empty;
                Rectangle backgroundBounds = Rectangle.Empty;
                Items2Panel panel = new Items2Panel() { Content1HorizontalAlignment = ItemHorizontalAlignment.Center, Content1VerticalAlignment = ItemVerticalAlignment.Center };
                panel.ArrangeItems(itemInfo.Bounds, textSize, Size.Empty, ref textBounds, ref backgroundBounds);
                backgroundBounds = textBounds;
                backgroundBounds.Inflate(10, 10);
                using(SolidBrush brush = new SolidBrush(Color.FromArgb(175, Color.Black))) {
                    e.Graphics.FillRectangle(brush, backgroundBounds);
                }
                e.Graphics.DrawString(text, AppearanceObject.DefaultFont, Brushes.White, textBounds.Location);
            }
            // Zone outlines are drawn only when drawDebug is set, and the constructor clears it.
            if(drawDebug) foreach(var z in zones)
                    e.Graphics.DrawRectangle(Pens.Red, z.DragBounds);
        }
        void view_MouseUp(object sender, MouseEventArgs e) {
            // Any mouse up ends the drag, but the event is marked handled only if a drag was
            // active. The change event compares against the size at mouse down, so dragging out
            // and back to the same size raises nothing.
            bool prevInResize = activeDragZone != null;
            activeDragZone = null;
            if(prevInResize) {
                DXMouseEventArgs.GetMouseArgs(e).Handled = true;
                if(resizable.ItemSize != prevItemSize)
                    RaiseItemSizeChanged();
                resizable.Invalidate();
            }
        }
        void view_MouseDown(object sender, MouseEventArgs e) {
            if(!AllowMouseHandling(e.Location))
                return;
            // A drag starts only when the press is inside one of the zones; otherwise the press is
            // left to the host.
            ItemDragZone z = CalcDragZoneHit(e.Location);
            if(z == null)
                return;
            prevItemSize = resizable.ItemSize;
            activeDragZone = z;
            activeDragZone.DragStartPoint = e.Location;
        }
        void view_MouseMove(object sender, MouseEventArgs e) {
            if(!AllowMouseHandling(e.Location))
                return;
            // While hovering with no button pressed, the cursor is set for the zone under the
            // pointer and the event is marked handled when one is found.
            if(e.Button == MouseButtons.None && UpdateCursor(e))
                DXMouseEventArgs.GetMouseArgs(e).Handled = true;
            if(activeDragZone == null)
                return;
            System.Windows.Forms.Cursor.Current = activeDragZone.GetCursor();
            Point delta = activeDragZone.GetDelta(e.Location);
            // The delta is doubled and then each dimension is clamped. For example, prevItemSize
            // 100 x 80 with delta (15, -60) gives 130 x -40, which is clamped to 130 x 30.
            Size resultItemSize = new Size(prevItemSize.Width + delta.X * 2, prevItemSize.Height + delta.Y * 2);
            resultItemSize = new Size(Math.Max(minSize, resultItemSize.Width), Math.Max(minSize, resultItemSize.Height));
            resizable.ItemSize = resultItemSize;
            DXMouseEventArgs.GetMouseArgs(e).Handled = true;
        }
        ItemDragZone CalcDragZoneHit(Point pt) {
            foreach(ItemDragZone z in zones) {
                if(z.DragBounds.Contains(pt))
                    return z;
            }
            return null;
        }
        bool UpdateCursor(MouseEventArgs e) {
            ItemDragZone resizeZone = CalcDragZoneHit(e.Location);
            if(resizeZone != null) {
                System.Windows.Forms.Cursor.Current = resizeZone.GetCursor();
                return true;
            }
            return false;
        }
        /// <summary>
        /// Points on the element drag indicator belong to the drag-drop controller, so resizing
        /// ignores them.
        /// </summary>
        bool AllowMouseHandling(Point pt) {
            ElementDragDropController dragController = resizable.ITileControl.ViewInfo.ElementDragDropController;
            if(dragController.CheckPressInDragIndicator(pt))
                return false;
            return true;
        }
    }
}
