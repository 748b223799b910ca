/*
 * Supplies the drag-and-drop pieces of an image collection editor form. A map of lazily built
 * cursors serves the drag. Drag payloads carry source and target images, a DPI value and a drag
 * kind. Drag controllers start the drag in either a TreeList or a GridControl, and the drop target
 * is always the grid's GridView. Extension helpers read view models from rows and nodes, build one
 * read-only boolean column per DPI level of the image collection, and test whether hit-test
 * results land on a given cell. When both controllers report a drag, the grid controller is
 * checked first and wins.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Repository;
using DevExpress.Utils.Extensions;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.Data;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.Utils;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;


namespace DevExpress.Utils.Design {
    /// <summary>
    /// Maps each drag kind to a cursor that is built only on its first GetCursor call; disposing
    /// releases the built cursors and empties the map.
    /// </summary>
    public class EditFormDragCursors : Dictionary<EditFormDragKind, Lazy<Cursor>>, IDisposable {
        public EditFormDragCursors() { }
        /// <summary>
        /// Throws KeyNotFoundException for a kind that was never added, and for every kind once
        /// Dispose has cleared the map.
        /// </summary>
        public Cursor GetCursor(EditFormDragKind dragKind) => this[dragKind].Value;

        #region IDisposable
        public void Dispose() => Dispose(disposing: true);
        protected virtual void Dispose(bool disposing) {
            // Cursors already created through their Lazy wrapper are disposed, then Clear drops
            // every entry so a disposed cursor can no longer be handed out.
            if(disposing && Count > 0) {
                Values.ForEach(x => x.DoIfValueCreated(c => c.Dispose()));
                this.Clear();
                
            }
        }
        #endregion
    }
    [System.Diagnostics.DebuggerDisplay("EditFormDragObject (DragKind: {DragKind})")]
    public abstract class EditFormDragObjectBase {
        public EditFormDragObjectBase(){
            SourceImage = null;
            TargetImage = null;
            AwareImage = null;
            DragKind = EditFormDragKind.None;
            // DPI starts at -1 until Set or the setter assigns a value.
            DPI = -1;
        }
        /// <summary>
        /// Each argument overwrites its property only when supplied, so Set(dragKind:
        /// EditFormDragKind.None) changes the kind and keeps the images and DPI; passing null can
        /// never clear a property.
        /// </summary>
        public void Set(DefaultImage sourceImage = null, DefaultImage targetImage = null, DPIAwareImage awareImage = null, EditFormDragKind? dragKind = null, int? dpiValue = null) {
            if(sourceImage != null) {
                SourceImage = sourceImage;
            }
            if(targetImage != null) {
                TargetImage = targetImage;
            }
            if(awareImage != null) {
                AwareImage = awareImage;
            }
            if(dragKind != null) {
                DragKind = dragKind.Value;
            }
            if(dpiValue != null) {
                DPI = dpiValue.Value;
            }
        }
        public int DPI { get; set; }
        public DefaultImage SourceImage { get; set; }
        public DefaultImage TargetImage { get; set; }
        public DPIAwareImage AwareImage { get; set; }
        public EditFormDragKind DragKind { get; set; }
    }
    public class EditFormTreeViewDragObject : EditFormDragObjectBase {
        public EditFormTreeViewDragObject() : base(){}
    }
    public class EditFormGridViewDragObject : EditFormDragObjectBase {
        public EditFormGridViewDragObject() : base(){ }
    }
    /// <summary>
    /// Shared controller for a drag that starts in TControl and drops on the grid; it exposes hit
    /// testing, the drag-allowed check and the dragging flag through IEditFormDragController.
    /// </summary>
    public abstract class EditFormDragControllerBase<TControl, TDragObject> : XtraDragController<TControl, TDragObject>, IEditFormDragController
        where TControl : Control
        where TDragObject : EditFormDragObjectBase, new() {
        readonly GridView gridView;
        // TControl represents "Source" control, GridControl the "Target"
        public EditFormDragControllerBase(TControl control, GridView gridView,
            IXtraDragControllerClient<TDragObject> client) : base(control, client) {
            this.gridView = gridView;
        }
        /// <summary>
        /// Converts the current screen mouse position to grid client coordinates before
        /// hit-testing, so the answer reflects where the pointer is now rather than the position
        /// from an earlier event.
        /// </summary>
        bool IEditFormDragController.IsOverGridCell(int rowHandle, GridColumn column) {
            var pt = GridControl.PointToClient(Control.MousePosition);
            var hitInfo = gridView.CalcHitInfo(pt);
            return hitInfo.IsOverGridCell(rowHandle, column);
        }
        bool IEditFormDragController.IsDragDropAllowed => IsDragDropAllowed();
        protected GridControl GridControl => gridView.GridControl;
        bool IEditFormDragController.IsInDragging => IsInDragging;  
    }
    public class EditFormTreeViewDragController : EditFormDragControllerBase<TreeList, EditFormTreeViewDragObject> {
        /// <summary>
        /// Casts grid.MainView to GridView, so a grid whose main view is of another kind throws
        /// InvalidCastException here.
        /// </summary>
        public EditFormTreeViewDragController(TreeList treeView, GridControl grid, 
            IXtraDragControllerClient<EditFormTreeViewDragObject> client) : base(treeView, (GridView)grid.MainView, client) {}
        /// <summary>
        /// Also repaints the grid, because the drop target is in a different control from the tree
        /// being dragged from.
        /// </summary>
        protected override void InvalidateControls() {
            base.InvalidateControls();
            GridControl.Invalidate();
        }
    }
    public class EditFormGridViewDragController : EditFormDragControllerBase<GridControl, EditFormGridViewDragObject> {
        public EditFormGridViewDragController(GridControl grid, 
            IXtraDragControllerClient<EditFormGridViewDragObject> client) : base(grid, (GridView)grid.MainView, client) {}
    }
    static class EditFormExtensions {
        public static ImageListDefaultImageViewModel GetImageViewModel(this EditFormGridView @this, int rowHandle) => 
            (ImageListDefaultImageViewModel)@this.GetRow(rowHandle);
        public static ImageListDefaultImageViewModel GetFocusedImageViewModel(this EditFormGridView @this) => 
            (ImageListDefaultImageViewModel)@this.GetFocusedRow();
        /// <summary>
        /// A column counts as draggable only when its Tag holds a boxed int that differs from
        /// DPIAwareInvariants.DefaultDPI; CreateColumn stores the DPI in Tag, so the default-DPI
        /// column is left out.
        /// </summary>
        public static bool IsDraggable(this GridColumn @this) => 
            @this.Tag != null && @this.Tag.GetType() == typeof(int) && @this.Tag.Equals(DPIAwareInvariants.DefaultDPI) == false;
        /// <summary>
        /// A null hit info yields false instead of throwing.
        /// </summary>
        public static bool IsOverGridCell(this GridHitInfo @this, int rowHandle, GridColumn column) => 
            @this != null && @this.RowHandle == rowHandle && @this.Column == column;
        /// <summary>
        /// Returns false when the hit is outside a row cell, so headers and empty areas never count
        /// as set.
        /// </summary>
        public static bool IsCellSet(this EditFormGridView @this, GridHitInfo hitInfo) => 
            hitInfo.InRowCell ? @this.IsCellSet(hitInfo.RowHandle, hitInfo.Column) : false; 
        public static bool IsCellUnset(this EditFormGridView @this,GridHitInfo hitInfo) => 
            hitInfo.InRowCell ? @this.IsCellUnset(hitInfo.RowHandle, hitInfo.Column) : false;
        // NOTE: just an extension for DataSource boolean - for semantics
        public static bool IsCellSet(this EditFormGridView @this, int rowHandle, GridColumn column) => 
            @this.GetRowCellValue(rowHandle, column).Equals(true);
        /// <summary>
        /// Only a boxed false matches; any other value gives false here and also from IsCellSet.
        /// </summary>
        public static bool IsCellUnset(this EditFormGridView @this, int rowHandle, GridColumn column) => 
            @this.GetRowCellValue(rowHandle, column).Equals(false);
        /// <summary>
        /// Turns a data source index into a row handle; the two can differ once the view sorts or
        /// groups rows.
        /// </summary>
        public static void FocusRow(this EditFormGridView @this, int dataSourceIndex) {
            @this.FocusedRowHandle = @this.GetRowHandle(dataSourceIndex);
        }
        /// <summary>
        /// Adds one column per DPI level in the order of the collection's ISupportsHighDPI list,
        /// and every column shares the same editor.
        /// </summary>
        public static void PopulateColumns(this EditFormGridView @this, RepositoryItem columnEdit, DPIAwareImageCollection imageList) {
            ISupportsHighDPI highDPIHelper = imageList;
            var dpiLevels = highDPIHelper.GetSupportedDPIList();
            foreach(var DpiLevel in dpiLevels) {
                var col = CreateColumn(imageList.ImageSize, DpiLevel);
                col.ColumnEdit = columnEdit;
                @this.Columns.Add(col);
            }
        }
        static GridColumn CreateColumn(Size imageSize, int dpiValue) {
            var column = new GridColumn() { Visible = true, Width = 115, Tag = dpiValue,
                UnboundType = DevExpress.Data.UnboundColumnType.Boolean,
                Caption = GetColumnCaption(imageSize, dpiValue)
            };
            column.OptionsColumn.ReadOnly = true;
            // Field names differ per DPI, e.g. 144 gives "gridCol144DPI", so the unbound boolean
            // columns never collide.
            column.FieldName = $"gridCol{dpiValue.ToString()}DPI";
            return column;
        }
        static string GetColumnCaption(Size defaultSize, int dpiVal) {
            StringBuilder capBuilder = new StringBuilder();
            // The scale factor is dpiVal / 96, e.g. 144 gives 1.5 and 192 gives 2; the caption
            // reads "144 DPI (WxH)" with the scaled size, or "Default (WxH)" at the default DPI.
            Size upscaled = defaultSize.Scale(dpiVal / 96d);
            if(DPIAwareInvariants.DefaultDPI == dpiVal) {
                capBuilder.Append("Default");
            } else {
                capBuilder.AppendFormat("{0} DPI", dpiVal);
            }
            capBuilder.Append(" ");
            capBuilder.AppendFormat("({0}x{1})", upscaled.Width, upscaled.Height);
            return capBuilder.ToString();
        }
        public static ImageTreeViewModelBase GetImageViewModel(this TreeList @this, TreeListNode node) => 
            (ImageTreeViewModelBase)@this.GetDataRecordByNode(node);
        public static ImageTreeViewModelBase GetFocusedImageViewModel(this TreeList @this) => 
            (ImageTreeViewModelBase)@this.GetFocusedRow();
        public static void CollapseFocusedNode(this TreeList @this) {
            if(@this.FocusedNode != null) {
                @this.FocusedNode.Expanded = false;
            }
        }
        public static void ExpandFocusedNode(this TreeList @this) {
            if(@this.FocusedNode != null) {
                @this.FocusedNode.Expanded = true;
            }
        }
        public static bool InCell(this TreeListHitInfo @this) => 
            @this.HitInfoType == HitInfoType.Cell;
        /// <summary>
        /// Yields nodes from every level by following each node's child Nodes collection.
        /// </summary>
        public static IEnumerable<TreeListNode> FlattenNodes(this TreeList @this) => 
            @this.Nodes.Flatten(x => x.Nodes);
        /// <summary>
        /// The grid controller wins when both controllers report a drag; null means no drag is in
        /// progress.
        /// </summary>
        public static IEditFormDragController GetActiveDragController(this DPIAwareImageCollectionEditorForm @this) {
            IEditFormDragController current = null;
            if(@this.GridViewDragController.IsInDragging) {
                current = @this.GridViewDragController;
            }
            if(current == null && @this.TreeViewDragController.IsInDragging) {
                current = @this.TreeViewDragController;
            }
            return current;
        }
    }
}
