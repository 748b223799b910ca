/*
 * Provides the tree list used by the image list edit form, plus helpers to read values from its
 * nodes. EditFormTreeList swaps in its own view info and painter, takes its scroll client area
 * from the view info's scroll rectangle, and also reports focus changes as FocusedObject and
 * FocusedObjectChanged. The extension methods walk every node, including nested ones, and map each
 * node's data record to a value. The view info shrinks the client area by the control's Padding.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using DevExpress.Utils.Extensions;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraTreeList.Painter;
using DevExpress.XtraTreeList.ViewInfo;

namespace DevExpress.Utils.Design {
    class EditFormTreeList : TreeList {
        public EditFormTreeList() : base() { }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public TreeListNode FocusedObject {
            get { return FocusedNode; }
            set { FocusedNode = value; }
        }
        protected override TreeListViewInfo CreateViewInfo() {
            return new EditFormTreeListViewInfo(this);
        }
        protected override TreeListPainter CreatePainter() {
            return new EditFormTreeListPainter();
        }
        protected override Rectangle CalcScrollClientRect() {
            return ViewInfo.ViewRects.ScrollArea;
        }

        /// <summary>
        /// Static key into the Events list, shared by every instance so add, remove and raise look
        /// up the same entry.
        /// </summary>
        static readonly object FocusedObjectChangedEvent = new object();
        public event EventHandler FocusedObjectChanged {
            add { Events.AddHandler(FocusedObjectChangedEvent, value); }
            remove { Events.RemoveHandler(FocusedObjectChangedEvent, value); }
        }
        void RaiseFocusedObjectChanged(EventArgs e) {
            EventHandler handler = (EventHandler)Events[FocusedObjectChangedEvent];
            if(handler != null) handler(this, e);
        }
        /// <summary>
        /// The base focused-node event fires first and FocusedObjectChanged second, and handlers of
        /// both see the same new node.
        /// </summary>
        protected override void RaiseFocusedNodeChanged(TreeListNode oldNode, TreeListNode newNode) {
            base.RaiseFocusedNodeChanged(oldNode, newNode);
            RaiseFocusedObjectChanged(EventArgs.Empty);
        }
    }
    static class EditFormTreeListExtensions {
        public static IEnumerable<string> FlattenNodeListToKeyList(this TreeList @this) {
            // Every data record must be an ImageTreeViewModelBase, and its key comes from
            // Image.ImageInfo.ImageKey.
            return @this.FlattenNodeList<ImageTreeViewModelBase, string>("ImageKey", x => x.Image.ImageInfo.ImageKey);
        }
        public static IEnumerable<TResult> FlattenNodeList<T, TResult>(this TreeList @this, string columnID, Func<T, TResult> getValue) {
            TreeListColumn imageKeyColumn = @this.Columns[columnID];
            IEnumerable<TreeListNode> nodes = @this.Nodes.Flatten(x => x.Nodes);
            // Cast<T> throws InvalidCastException for a record of another type. Because Select and
            // Cast are lazy, getValue runs only when the result is enumerated.
            return nodes.Select(x => @this.GetDataRecordByNode(x)).Cast<T>().Select(x => getValue(x));
        }
    }
    class EditFormTreeListViewInfo : TreeListViewInfo {
        public EditFormTreeListViewInfo(TreeList treeList) : base(treeList) { }
        protected override Rectangle CalcClientRect(Rectangle scrollRect) {
            var baseRect = base.CalcClientRect(scrollRect);
            // Padding is applied after the base calculation, so the tree draws inset from the
            // control's edges by that amount.
            return baseRect.ApplyPadding(TreeList.Padding);
        }
    }
}
