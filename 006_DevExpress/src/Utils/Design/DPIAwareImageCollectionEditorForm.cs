/*
 * Provides a design-time editor window for a DPI-aware image collection. The left tree lists the
 * collection's images, and the right grid shows one row per image with one check column per DPI
 * that tells whether the image has a variant for that DPI. A controller owns the lists, the
 * selection and the editing commands. The controls are data-bound to it in OnLoad, and every
 * button or drop only calls a controller method, usually between BeginUpdate/EndUpdate pairs.
 * Mouse events from each control go first to a start-drag controller and then to a drag
 * controller. Both call back into this form through the client interfaces to test the pressed
 * element, build the drag object, pick the target, set the cursor and perform the drop.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.Utils.Design {
    /// <summary>
    /// The form is the client of two start-drag controllers, one for grid hits and one for tree
    /// hits, and of two drag controllers, one for each drag-object type. The explicit interface
    /// implementations below are therefore the form's callbacks for those controllers.
    /// </summary>
    public class DPIAwareImageCollectionEditorForm :
        DesignTimeEditorForm,
        IXtraDragControllerClient<EditFormTreeViewDragObject>,
        IXtraDragControllerClient<EditFormGridViewDragObject>,
        IStartDragControllerClient<GridHitInfo>,
        IStartDragControllerClient<TreeListHitInfo> {
        /// <summary>
        /// Created from the constructor argument before InitializeComponent, so it is null only
        /// when the parameterless constructor was used. InitializeDefaults checks for that case.
        /// </summary>
        readonly DPIAwareImageCollectionEditFormController controller;
        readonly EditFormTreeViewDragController treeViewDragController;
        readonly EditFormGridViewDragController gridViewDragController;
        readonly StartDragController<GridHitInfo> gridViewStartDragController;
        readonly StartDragController<TreeListHitInfo> treeViewStartDragController;
        /// <summary>
        /// Maps each drag kind to a lazily loaded cursor. It is disposed together with the form.
        /// </summary>
        readonly EditFormDragCursors dragCursors;
        /// <summary>
        /// Answers whether an image size is supported by the edited collection. The tree uses it to
        /// grey out entries.
        /// </summary>
        readonly DPIAwareImageCollectionHelper awareImageCollectionHelper;

        IContainer components;
        TableLayoutPanel contentPanel;
        EditFormGridControl gridControl;
        EditFormGridView gridView;
        EditFormTreeList treeView;
        GridColumn gridColIcon;
        GridColumn gridColImageKey;
        RepositoryItemPictureEdit peIcon;
        RepositoryItemCheckEdit ceImagePresence;
        TreeListColumn treeViewColImageKey;
        RepositoryItemPictureEdit peGlyph;
        /// <summary>
        /// Holds three images keyed "SingleImage.png", "Folder.png" and "Check.png" at indexes 0–2.
        /// The tree state image index 1 and the checked glyph index 2 refer to this order.
        /// </summary>
        ImageCollection imageList1;
        TableLayoutPanel toolbarPanel;
        DropDownButton ddbSelectImageList;
        SimpleButton btnDeleteItem;
        SimpleButton btnItemDown;
        SimpleButton btnItemUp;
        EditFormLoadImageListPopupMenu pmSelectImageList;
        BarManager barManager;
        BarDockControl barDockControlTop;
        BarDockControl barDockControlBottom;
        BarDockControl barDockControlLeft;
        BarDockControl barDockControlRight;
        SimpleButton btnArrangeList;
        /// <summary>
        /// Hidden column that sorts the tree by SortOrder ascending.
        /// </summary>
        TreeListColumn treeViewSortCol;
        /// <summary>
        /// Hidden column that sorts the grid by SortOrder ascending. Because of this sort, a row
        /// handle is not the same as the item's index in ItemList.
        /// </summary>
        GridColumn gridColSortOrder;
        /// <summary>
        /// Two SVG images added as "Up" and "Down", used by index 0 and 1 on the move buttons.
        /// </summary>
        SvgImageCollection imageList2;

        public DPIAwareImageCollectionEditorForm() {
            // Saves the padding the base form gave pnlBottom and restores it after
            // InitializeComponent, so the designer code cannot change it.
            var padding = pnlBottom.Padding;
            InitializeComponent(); 
            pnlBottom.Padding = padding;
        }

        public DPIAwareImageCollectionEditorForm(DPIAwareImageCollection imageList) {
            // The controller must exist before PopulateColumns, which reads Controller.ImageList
            // to build the DPI columns.
            controller = CreateEditFormController(imageList);
            var padding = pnlBottom.Padding;
            InitializeComponent();
            pnlBottom.Padding = padding;
            PopulateColumns();
            
            // The drag controllers are created after InitializeComponent because they capture Grid
            // and TreeView, which are null until then.
            gridViewStartDragController = CreateGridViewStartDragController();
            treeViewStartDragController = CreateTreeViewStartDragController();
            treeViewDragController = CreateTreeViewDragController();
            gridViewDragController = CreateGridViewDragController();
            dragCursors = CreateDragCursors();
            awareImageCollectionHelper = new DPIAwareImageCollectionHelper(imageList);
        }

        private void PopulateColumns() {
            // Adds columns to the grid for the image list, each edited with the read-only check
            // editor. OnGridViewCustomUnboundColumnData reads each column's Tag as a DPI number.
            GridView.PopulateColumns(ceImagePresence, Controller.ImageList);
        }

        protected override void OnLoad(EventArgs e) {
            base.OnLoad(e);
            // Bindings are skipped in the designer, where there is no controller to bind to. The
            // tree is still expanded in both cases.
            if(!DesignMode) {
                BindControls();
            }
            InitializeDefaults();
        }

        void InitializeDefaults() {
            TreeView.ExpandAll();
            // Skipped when the parameterless constructor left the controller null.
            if(Controller != null) pmSelectImageList.Initialize(Controller.ImageList);
        }

        void BindControls() {
            Grid.Bind(Controller, "DataSource", "ItemList");
            TreeView.Bind(Controller, "DataSource", "TreeItemList");
            // The parse and format handlers translate between the tree's focused TreeListNode and
            // the controller's view-model object in both directions.
            TreeView.Bind(Controller, "FocusedObject", "SelectedItem", ParseTreeViewFocusedObject, FormatControllerSelectedItem);
            // The grid's focused object is a row handle (an int). The handlers convert it to and
            // from the controller's preview view model.
            Grid.Bind(Controller, "FocusedObject", "SelectedPreviewItem", ParseGridViewFocusedObject, FormatControllerSelectedPreviewItem);
            // Button enabled states follow the controller's CanExecute properties, so the click
            // handlers do not check them again.
            btnItemUp.Bind(Controller, "Enabled", "CanExecuteSetItemUp");
            btnItemDown.Bind(Controller, "Enabled", "CanExecuteSetItemDown");
            btnDeleteItem.Bind(Controller, "Enabled", "CanExecuteDeleteItem");
        }

        protected virtual DPIAwareImageCollectionEditFormController CreateEditFormController(DPIAwareImageCollection imageList) {
            return new DPIAwareImageCollectionEditFormController(imageList);
        }

        protected virtual EditFormGridViewDragController CreateGridViewDragController() {
            return new EditFormGridViewDragController(Grid, this);
        }

        protected virtual EditFormTreeViewDragController CreateTreeViewDragController() {
            return new EditFormTreeViewDragController(TreeView, Grid, this);
        }

        protected virtual StartDragController<GridHitInfo> CreateGridViewStartDragController() {
            return new StartDragController<GridHitInfo>(this);
        }

        protected virtual StartDragController<TreeListHitInfo> CreateTreeViewStartDragController() {
            return new StartDragController<TreeListHitInfo>(this);
        }

        protected virtual EditFormDragCursors CreateDragCursors() {
            EditFormDragCursors value = new EditFormDragCursors();
            FillCursors(value);
            return value;
        }

        static void FillCursors(EditFormDragCursors dragCursors) {
            // Each cursor is wrapped in Lazy, so it is loaded only the first time that drag kind
            // needs feedback.
            dragCursors[EditFormDragKind.MoveItem] = new Lazy<Cursor>(() => DevExpress.Design.UI.XtraCursors.LoadDragItemMoveCursor());
            dragCursors[EditFormDragKind.RemoveItem] = new Lazy<Cursor>(() => DevExpress.Design.UI.XtraCursors.LoadDragItemRemoveCursor());
            dragCursors[EditFormDragKind.None] = new Lazy<Cursor>(() => DevExpress.Design.UI.XtraCursors.LoadDragItemNoneCursor());
        }
        
        void ParseTreeViewFocusedObject(object sender, ConvertEventArgs e) {
            // The handler also runs for other target types. It changes the value only when the
            // binding asks for the view-model type.
            if(e.DesiredType != typeof(ImageTreeViewModelBase)) return;
            TreeListNode treeListNode = e.Value as TreeListNode;
            if(treeListNode != null) {
                e.Value = TreeView.GetImageViewModel(treeListNode);
            }
        }

        void FormatControllerSelectedItem(object sender, ConvertEventArgs e) {
            if(e.DesiredType != typeof(TreeListNode)) return;
            ImageTreeViewModelBase viewModel = (ImageTreeViewModelBase)e.Value;
            if(viewModel != null) {
                // Searches every node, nested ones included, by flattening the tree. It compares
                // by reference to find the node whose view model is the selected item.
                e.Value = TreeView.Nodes.Flatten(x => x.Nodes).Find(x => TreeView.GetImageViewModel(x) == viewModel, x => x);
            }
        }

        void ParseGridViewFocusedObject(object sender, ConvertEventArgs e) {
            if(e.DesiredType != typeof(ImageListDefaultImageViewModel)) return;
            // e.Value is the grid's focused row handle. It is turned into the row's view model.
            e.Value = GridView.GetImageViewModel((int)e.Value);
        }
        
        void FormatControllerSelectedPreviewItem(object sender, ConvertEventArgs e) {
            if(e.DesiredType != typeof(int)) return;
            // int.MinValue is the fallback handle when e.Value is null or not a preview view
            // model.
            int value = int.MinValue;
            ImageListDefaultImageViewModel viewModel = e.Value as ImageListDefaultImageViewModel;
            if(viewModel != null) {
                // The grid is sorted by SortOrder, so the list index is mapped to a row handle.
                // For example, item 3 in ItemList may be shown as row handle 0 if its SortOrder is
                // the smallest.
                value = GridView.GetRowHandle(Controller.ItemList.IndexOf(viewModel));
            }
            e.Value = value;
        }

        public EditFormTreeViewDragController TreeViewDragController { get { return treeViewDragController; } }
        public EditFormGridViewDragController GridViewDragController { get { return gridViewDragController; } }
        public StartDragController<GridHitInfo> GridViewStartDragController { get { return gridViewStartDragController; } }
        public StartDragController<TreeListHitInfo> TreeViewStartDragController { get { return treeViewStartDragController; } }

        void OnGridViewCustomUnboundColumnData(object sender, CustomColumnDataEventArgs e) {
            if(e.IsGetData) {
                ImageListDefaultImageViewModel viewModel = (ImageListDefaultImageViewModel)e.Row;
                // The column's Tag holds its DPI. The cell is checked when the row's image has a
                // variant for that DPI.
                e.Value = viewModel.Image.IsSupportedDPI((int)e.Column.Tag);
            }
        }

        void OnTreeViewGetStateImage(object sender, GetStateImageEventArgs e) {
            // Every node gets state image 1 ("Folder.png") so the tree reserves space for it.
            // OnTreeViewCustomDrawNodeImage then paints the real image there.
            e.NodeImageIndex = 1;
        }

        void OnGridViewCustomDrawCell(object sender, DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs e) {
            // The default cell is painted first so the decorator lies on top. Handled is set
            // afterwards to stop the grid drawing the cell a second time.
            e.DefaultDraw();
            IEditFormDragController controller = this.GetActiveDragController();
            if(controller != null) {
                if(controller.IsOverGridCell(e.RowHandle, e.Column)) {
                    // The cell under the pointer is outlined in orange when the current drag may
                    // drop there, and in light grey when it may not.
                    Color color = controller.IsDragDropAllowed ? Color.FromArgb(230, 174, 62) : Color.FromArgb(220, 220, 220);
                    EditFormGridPaintHelper.DrawCellDecorator(e.Cache, e.Bounds, color);
                }
            }
            e.Handled = true;
        }

        void OnTreeViewCustomDrawNodeImage(object sender, CustomDrawNodeImagesEventArgs e) {
            ImageTreeViewModelBase viewModel = TreeView.GetImageViewModel(e.Node);
            if(viewModel != null) {
                // Paints a 16×16 image at the state image position instead of the folder
                // placeholder. Handled is set even with no view model, so the placeholder is never
                // drawn.
                e.Cache.Paint.DrawImage(e.Cache.Graphics, GetTreeViewStateImage(viewModel.Image), new Rectangle(e.StateImageLocation, new Size(16, 16)));
            }
            e.Handled = true;
        }

        void OnTreeViewNodeCellStyle(object sender, GetCustomNodeCellStyleEventArgs e) {
            ImageTreeViewModelBase viewModel = TreeView.GetImageViewModel(e.Node);
            if(viewModel == null) return;
            // Images whose size the collection does not support keep their row but get grey text.
            if(!awareImageCollectionHelper.SupportsSize(viewModel.Image.Size)) {
                e.Appearance.ForeColor = Color.Gray;
            }
        }

        void OnTreeViewKeyUp(object sender, KeyEventArgs e) {
            OnTreeViewKeyUp(e);
        }

        /// <summary>
        /// Acts on KeyUp rather than KeyDown. Left and Right collapse, expand or climb the tree,
        /// and Home and End jump to the first or last node.
        /// </summary>
        protected void OnTreeViewKeyUp(KeyEventArgs e) {
            switch(e.KeyCode) {
                case Keys.Left:
                    OnTreeViewLeftKeyUp();
                    break;
                case Keys.Right:
                    OnTreeViewRightKeyUp();
                    break;
                case Keys.Home:
                    OnTreeViewHomeKeyUp();
                    break;
                case Keys.End:
                    OnTreeViewEndKeyUp();
                    break;
            }
        }

        void OnGridViewKeyUp(object sender, KeyEventArgs e) {
            OnGridViewKeyUp(e);
        }

        protected void OnGridViewKeyUp(KeyEventArgs e) {
            switch(e.KeyCode) {
                case Keys.End:
                    OnGridViewEndKeyUp();
                    break;
                case Keys.Home:
                    OnGridViewHomeKeyUp();
                    break;
            }
        }

        void OnTreeViewLeftKeyUp() {
            TreeListNode focusedNode = TreeView.FocusedNode;
            if(focusedNode == null) return;
            // On a top-level node Left collapses it. On a nested node it moves focus to the parent
            // instead, and a second Left then collapses that parent.
            if(focusedNode.Level == 0) {
                focusedNode.Expanded = false;
                return;
            }
            TreeView.FocusedNode = focusedNode.ParentNode;
        }
        
        void OnTreeViewRightKeyUp() {
            TreeView.ExpandFocusedNode();
        }

        void OnTreeViewHomeKeyUp() {
            // The Count check prevents focusing a node when the tree is empty.
            if(TreeView.Nodes.Count > 0) TreeView.FocusedNode = TreeView.Nodes.FirstNode;
        }

        void OnTreeViewEndKeyUp() {
            // Last in flattened order is the deepest last node. For root A with children A1 and A2
            // followed by root B with child B1, End focuses B1.
            if(TreeView.Nodes.Count > 0) TreeView.FocusedNode = TreeView.FlattenNodes().Last();
        }

        void OnGridViewHomeKeyUp() {
            if(GridView.RowCount > 0) GridView.FocusRow(0);
        }

        void OnGridViewEndKeyUp() {
            // With 5 rows this focuses visible row 4. An empty grid is left unchanged.
            if(GridView.RowCount > 0) GridView.FocusRow(GridView.RowCount - 1);
        }

        Image GetTreeViewStateImage(DPIAwareImageBase awareImage) {
            DefaultImage imageBase = awareImage as DefaultImage;
            // A default image that holds other images in its ImageList is shown as a folder.
            // Otherwise the image's own picture is shown.
            if(imageBase != null && imageBase.ImageList.Any()) {
                return imageList1.Images["Folder.png"];
            }
            return awareImage.ImageInfo.Image;
        }

        void OnGridViewMouseDown(object sender, MouseEventArgs e) {
            // The start-drag controller sees each mouse event before the drag controller, so a
            // drag it starts on this event is already running when the drag controller handles the
            // same event.
            GridViewStartDragController.OnMouseDown(e);
            GridViewDragController.OnMouseDown(e);
        }

        void OnGridViewMouseMove(object sender, MouseEventArgs e) {
            GridViewStartDragController.OnMouseMove(e);
            GridViewDragController.OnMouseMove(e);
        }

        void OnGridViewMouseUp(object sender, MouseEventArgs e) {
            GridViewStartDragController.OnMouseUp(e);
            GridViewDragController.OnMouseUp(e);
        }

        void OnTreeViewMouseDown(object sender, MouseEventArgs e) {
            TreeViewStartDragController.OnMouseDown(e);
            TreeViewDragController.OnMouseDown(e);
        }

        void OnTreeViewMouseMove(object sender, MouseEventArgs e) {
            TreeViewStartDragController.OnMouseMove(e);
            TreeViewDragController.OnMouseMove(e);
        }

        void OnTreeViewMouseUp(object sender, MouseEventArgs e) {
            TreeViewStartDragController.OnMouseUp(e);
            TreeViewDragController.OnMouseUp(e);
        }

        void OnSetItemUpClick(object sender, EventArgs e) {
            Controller.SetItemUp();
        }

        void OnSetItemDownClick(object sender, EventArgs e) {
            Controller.SetItemDown();
        }

        void OnDeleteItemClick(object sender, EventArgs e) {
            Controller.DeleteItem();
        }

        void OnArrangeListClick(object sender, EventArgs e) {
            // Both controls are frozen while the controller rearranges, so they redraw once. The
            // finally block unfreezes them even if Arrange throws.
            TreeView.BeginUpdate();
            Grid.BeginUpdate();
            try {
                Controller.Arrange();
            }
            finally {
                TreeView.EndUpdate();
                Grid.EndUpdate();
            }
        }

        EditFormTreeList TreeView { get { return treeView; } }

        EditFormGridControl Grid { get { return gridControl; } }

        EditFormGridView GridView { get { return gridView; } }

        bool IStartDragControllerClient<GridHitInfo>.IsDraggableElement(Point point) {
            GridHitInfo hitInfo = GridView.CalcHitInfo(point);
            // Only a filled cell in a draggable (DPI) column can be dragged. Empty cells and the
            // icon or name cells cannot.
            return hitInfo.InRowCell && hitInfo.Column.IsDraggable() && GridView.IsCellSet(hitInfo);
        }

        GridHitInfo IStartDragControllerClient<GridHitInfo>.CalcHitInfo(Point point) {
            return GridView.CalcHitInfo(point);
        }

        void IStartDragControllerClient<GridHitInfo>.DoStartDragging(GridHitInfo hitInfo) {
            ImageListDefaultImageViewModel viewModel = GridView.GetImageViewModel(hitInfo.RowHandle);
            // The column's Tag is the DPI, used to pick the variant to drag. The drag object
            // carries the row's image as source together with that variant.
            DPIAwareImageBase awareImage = viewModel.Image.GetAwareImage((int)hitInfo.Column.Tag);
            EditFormGridViewDragObject dragObject = new EditFormGridViewDragObject();
            dragObject.Set(viewModel.Image, null, (DPIAwareImage)awareImage, null, null);
            GridViewDragController.DoDragDrop(dragObject);
        }

        bool IStartDragControllerClient<TreeListHitInfo>.IsDraggableElement(Point point) {
            TreeListHitInfo hitInfo = TreeView.CalcHitInfo(point);
            // Only top-level tree nodes without children can be dragged, so folder nodes and
            // nested entries stay put.
            return hitInfo.InCell() && hitInfo.Node.Level == 0 && !hitInfo.Node.HasChildren;
        }

        TreeListHitInfo IStartDragControllerClient<TreeListHitInfo>.CalcHitInfo(Point point) {
            return TreeView.CalcHitInfo(point);
        }

        void IStartDragControllerClient<TreeListHitInfo>.DoStartDragging(TreeListHitInfo hitInfo) {
            ImageTreeViewModelBase viewModel = TreeView.GetImageViewModel(hitInfo.Node);
            EditFormTreeViewDragObject dragObject = new EditFormTreeViewDragObject();
            dragObject.Set((DefaultImage)viewModel.Image, null, null, null, null);
            TreeViewDragController.DoDragDrop(dragObject);
        }

        /// <summary>
        /// Called repeatedly during a tree drag. The kind and target are reset first so a target
        /// found on an earlier call does not linger after the pointer leaves it.
        /// </summary>
        void IXtraDragControllerClient<EditFormTreeViewDragObject>.CalcDragObject(Point point, EditFormTreeViewDragObject dragObject) {
            dragObject.DragKind = EditFormDragKind.None;
            dragObject.TargetImage = null;
            // The point parameter is in tree coordinates. The current mouse position is mapped
            // into grid coordinates instead, because a tree drag drops onto the grid.
            GridHitInfo hitInfo = GridView.CalcHitInfo(Grid.PointToClient(Control.MousePosition));
            if(!hitInfo.InRowCell) return;
            if(hitInfo.Column.IsDraggable() && GridView.IsCellUnset(hitInfo)) {
                ImageListDefaultImageViewModel viewModel = GridView.GetImageViewModel(hitInfo.RowHandle);
                // A target is set only for an empty DPI cell whose row image is not the dragged
                // image itself. Otherwise the kind stays None and the drop is refused.
                if(dragObject.SourceImage != viewModel.Image) dragObject.Set(null, viewModel.Image, null, EditFormDragKind.MoveItem, (int)hitInfo.Column.Tag);
            }
        }

        void IXtraDragControllerClient<EditFormTreeViewDragObject>.GiveFeedback(EditFormTreeViewDragObject dragObject) {
            GiveFeedbackCore(TreeView, dragObject);
        }

        bool IXtraDragControllerClient<EditFormTreeViewDragObject>.AllowDragDrop(EditFormTreeViewDragObject dragObject) {
            return AllowDragDropCore(dragObject);
        }

        void IXtraDragControllerClient<EditFormTreeViewDragObject>.DoDragDrop(EditFormTreeViewDragObject dragObject) {
            TreeView.BeginUpdate(); GridView.BeginUpdate();
            try {
                switch(dragObject.DragKind) {
                    case EditFormDragKind.MoveItem:
                        // Passes the target row's image, the dragged image and the cell's DPI. Any
                        // kind other than MoveItem throws.
                        Controller.SetAwareImage(new ImageListSetAwareImageActionParams(dragObject.TargetImage, dragObject.SourceImage, dragObject.DPI));
                        break;
                    default:
                        throw new NotSupportedException("DragKind");
                }
            } finally {
                TreeView.EndUpdate(); GridView.EndUpdate();
            }
        }

        /// <summary>
        /// Within the grid, an empty DPI cell becomes a move target for that DPI. A filled cell or
        /// another column leaves None. Empty space below the rows or outside any element becomes
        /// RemoveItem.
        /// </summary>
        void IXtraDragControllerClient<EditFormGridViewDragObject>.CalcDragObject(Point point, EditFormGridViewDragObject dragObject) {
            dragObject.DragKind = EditFormDragKind.None;
            dragObject.TargetImage = null;
            GridHitInfo hitInfo = GridView.CalcHitInfo(point);
            if(hitInfo.InRowCell && hitInfo.Column.IsDraggable()) {
                ImageListDefaultImageViewModel viewModel = GridView.GetImageViewModel(hitInfo.RowHandle);
                if(GridView.IsCellUnset(hitInfo)) {
                    dragObject.Set(null, viewModel.Image, null, EditFormDragKind.MoveItem, (int)hitInfo.Column.Tag);
                    return;
                }
            }
            else if(hitInfo.HitTest == GridHitTest.EmptyRow || hitInfo.HitTest == GridHitTest.None) {
                dragObject.DragKind = EditFormDragKind.RemoveItem;
            }
        }

        void IXtraDragControllerClient<EditFormGridViewDragObject>.GiveFeedback(EditFormGridViewDragObject dragObject) {
            GiveFeedbackCore(Grid, dragObject);
        }

        bool IXtraDragControllerClient<EditFormGridViewDragObject>.AllowDragDrop(EditFormGridViewDragObject dragObject) {
            return AllowDragDropCore(dragObject);
        }

        void IXtraDragControllerClient<EditFormGridViewDragObject>.DoDragDrop(EditFormGridViewDragObject dragObject) {
            TreeView.BeginUpdate(); GridView.BeginUpdate();
            try {
                switch(dragObject.DragKind) {
                    case EditFormDragKind.MoveItem:
                        // Moves the dragged variant from its source image to the target row's
                        // image at the target cell's DPI.
                        Controller.UpdateAwareImage(new ImageListUpdateAwareImageActionParams(dragObject.SourceImage, dragObject.TargetImage, dragObject.AwareImage, dragObject.DPI));
                        break;
                    case EditFormDragKind.RemoveItem:
                        // Removes the dragged variant from its source image. This happens when the
                        // drag ends off the grid's rows.
                        Controller.RemoveAwareImage(new ImageListRemoveAwareImageActionParams(dragObject.SourceImage, dragObject.AwareImage));
                        break;
                    default:
                        throw new NotSupportedException("DragKind");
                }
            }finally {
                TreeView.EndUpdate(); GridView.EndUpdate();
            }
        }

        bool AllowDragDropCore(EditFormDragObjectBase dragObject) {
            // Every kind except None may be dropped.
            return dragObject.DragKind != EditFormDragKind.None;
        }

        void GiveFeedbackCore(Control control, EditFormDragObjectBase dragObject) {
            Cursor current = dragCursors.GetCursor(dragObject.DragKind);
            // The cursor is assigned only when it changes. It is set both globally and on the
            // control so it stays in place while the pointer is over that control.
            if(current != Cursor.Current) Cursor.Current = control.Cursor = current;
        }

        protected override void Dispose(bool disposing) {
            if(disposing) {
                // The controller is disposed with the form even though it was created from an
                // external collection.
                if(controller != null) controller.Dispose();
                if(components != null) components.Dispose();
                if(dragCursors != null) dragCursors.Dispose();
            }
            base.Dispose(disposing);
        }
        public DPIAwareImageCollectionEditFormController Controller { get { return controller; } }

        /// <summary>
        /// Builds the layout. contentPanel has three columns: the tree and its toolbar take 30%, a
        /// 12 px gap follows, and the grid and the Categorize button take 70%. Its three rows are a
        /// 29 px toolbar row, an 8 px gap and the remaining height.
        /// </summary>
        void InitializeComponent() {
            components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(DPIAwareImageCollectionEditorForm));
            contentPanel = new TableLayoutPanel();
            btnArrangeList = new SimpleButton();
            gridControl = new EditFormGridControl();
            gridView = new EditFormGridView();
            gridColImageKey = new GridColumn();
            gridColIcon = new GridColumn();
            peIcon = new RepositoryItemPictureEdit();
            gridColSortOrder = new GridColumn();
            ceImagePresence = new RepositoryItemCheckEdit();
            imageList1 = new ImageCollection(components);
            treeView = new EditFormTreeList();
            treeViewColImageKey = new TreeListColumn();
            treeViewSortCol = new TreeListColumn();
            peGlyph = new RepositoryItemPictureEdit();
            toolbarPanel = new TableLayoutPanel();
            ddbSelectImageList = new DropDownButton();
            pmSelectImageList = new EditFormLoadImageListPopupMenu(components);
            barManager = new BarManager(components);
            barDockControlTop = new BarDockControl();
            barDockControlBottom = new BarDockControl();
            barDockControlLeft = new BarDockControl();
            barDockControlRight = new BarDockControl();
            btnDeleteItem = new SimpleButton();
            btnItemDown = new SimpleButton();
            imageList2 = new SvgImageCollection(components);
            btnItemUp = new SimpleButton();
            ((ISupportInitialize)btnsPanel).BeginInit();
            btnsPanel.SuspendLayout();
            pnlBottom.SuspendLayout();
            pnlMainForm.SuspendLayout();
            ((ISupportInitialize)pnlFrame).BeginInit();
            pnlFrame.SuspendLayout();
            contentPanel.SuspendLayout();
            ((ISupportInitialize)gridControl).BeginInit();
            ((ISupportInitialize)gridView).BeginInit();
            ((ISupportInitialize)peIcon).BeginInit();
            ((ISupportInitialize)ceImagePresence).BeginInit();
            ((ISupportInitialize)imageList1).BeginInit();
            ((ISupportInitialize)treeView).BeginInit();
            ((ISupportInitialize)peGlyph).BeginInit();
            toolbarPanel.SuspendLayout();
            ((ISupportInitialize)pmSelectImageList).BeginInit();
            ((ISupportInitialize)barManager).BeginInit();
            ((ISupportInitialize)imageList2).BeginInit();
            SuspendLayout();
            // 
            // btnsPanel
            // 
            btnsPanel.Size = new Size(920, 29);
            btnsPanel.TabIndex = 1;
            // 
            // productLabel
            // 
            productLabel.TabIndex = 0;
            // 
            // pnlBottom
            // 
            pnlBottom.Location = new Point(0, 712);
            pnlBottom.Size = new Size(1044, 55);
            pnlBottom.TabIndex = 1;
            // 
            // closeButton
            // 
            closeButton.Location = new Point(830, 0);
            closeButton.Size = new Size(90, 29);
            // 
            // pnlMainForm
            // 
            pnlMainForm.Size = new Size(1044, 767);
            // 
            // pnlFrame
            // 
            pnlFrame.AllowDrop = true;
            pnlFrame.Controls.Add(contentPanel);
            pnlFrame.Size = new Size(1044, 712);
            pnlFrame.TabIndex = 1;
            // 
            // contentPanel
            // 
            contentPanel.ColumnCount = 3;
            contentPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 30F));
            contentPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 12F));
            contentPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 70F));
            contentPanel.Controls.Add(btnArrangeList, 2, 0);
            contentPanel.Controls.Add(gridControl, 2, 2);
            contentPanel.Controls.Add(treeView, 0, 2);
            contentPanel.Controls.Add(toolbarPanel, 0, 0);
            contentPanel.Dock = DockStyle.Fill;
            contentPanel.Location = new Point(24, 24);
            contentPanel.Name = "contentPanel";
            contentPanel.RowCount = 3;
            contentPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 29F));
            contentPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 8F));
            contentPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            contentPanel.Size = new Size(996, 664);
            contentPanel.TabIndex = 0;
            // 
            // btnArrangeList
            // 
            btnArrangeList.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            btnArrangeList.Location = new Point(906, 0);
            btnArrangeList.Margin = new Padding(0);
            btnArrangeList.Name = "btnArrangeList";
            btnArrangeList.Size = new Size(90, 29);
            btnArrangeList.TabIndex = 4;
            btnArrangeList.Text = "Categorize";
            btnArrangeList.Click += new EventHandler(OnArrangeListClick);
            // 
            // gridControl
            // 
            gridControl.AllowDrop = true;
            gridControl.CausesValidation = false;
            gridControl.Dock = DockStyle.Fill;
            gridControl.Location = new Point(307, 37);
            gridControl.MainView = gridView;
            gridControl.Margin = new Padding(0);
            gridControl.Name = "gridControl";
            gridControl.RepositoryItems.AddRange(new RepositoryItem[] { peIcon, ceImagePresence });
            gridControl.Size = new Size(689, 627);
            gridControl.TabIndex = 6;
            gridControl.ViewCollection.AddRange(new BaseView[] { gridView });
            gridControl.KeyUp += new KeyEventHandler(OnGridViewKeyUp);
            gridControl.MouseDown += new MouseEventHandler(OnGridViewMouseDown);
            gridControl.MouseMove += new MouseEventHandler(OnGridViewMouseMove);
            gridControl.MouseUp += new MouseEventHandler(OnGridViewMouseUp);
            // 
            // gridView
            // 
            gridView.Appearance.HeaderPanel.Options.UseTextOptions = true;
            gridView.Appearance.HeaderPanel.TextOptions.HAlignment = HorzAlignment.Center;
            gridView.AutoFillColumn = gridColImageKey;
            gridView.ColumnPanelRowHeight = 26;
            gridView.Columns.AddRange(new GridColumn[] { gridColIcon, gridColImageKey, gridColSortOrder });
            gridView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFullFocus;
            gridView.GridControl = gridControl;
            gridView.Name = "gridView";
            gridView.OptionsBehavior.Editable = false;
            gridView.OptionsBehavior.ReadOnly = true;
            gridView.OptionsCustomization.AllowColumnMoving = false;
            gridView.OptionsCustomization.AllowFilter = false;
            gridView.OptionsCustomization.AllowGroup = false;
            gridView.OptionsCustomization.AllowSort = false;
            gridView.OptionsMenu.EnableColumnMenu = false;
            gridView.OptionsSelection.EnableAppearanceFocusedCell = false;
            gridView.OptionsView.ColumnAutoWidth = false;
            gridView.OptionsView.EnableAppearanceEvenRow = true;
            gridView.OptionsView.RowAutoHeight = true;
            gridView.OptionsView.ShowGroupPanel = false;
            gridView.OptionsView.ShowHorizontalLines = DefaultBoolean.False;
            gridView.OptionsView.ShowIndicator = false;
            gridView.OptionsView.ShowPreviewRowLines = DefaultBoolean.False;
            gridView.OptionsView.ShowVerticalLines = DefaultBoolean.False;
            gridView.RowHeight = 50;
            gridView.SortInfo.AddRange(new GridColumnSortInfo[] { new GridColumnSortInfo(gridColSortOrder, ColumnSortOrder.Ascending) });
            gridView.CustomDrawCell += new RowCellCustomDrawEventHandler(OnGridViewCustomDrawCell);
            gridView.CustomUnboundColumnData += new CustomColumnDataEventHandler(OnGridViewCustomUnboundColumnData);
            // 
            // gridColImageKey
            // 
            gridColImageKey.AppearanceHeader.Options.UseTextOptions = true;
            gridColImageKey.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Near;
            gridColImageKey.Caption = "Name";
            gridColImageKey.FieldName = "ImageKey";
            gridColImageKey.Name = "gridColImageKey";
            gridColImageKey.OptionsColumn.ReadOnly = true;
            gridColImageKey.Visible = true;
            gridColImageKey.VisibleIndex = 1;
            gridColImageKey.Width = 151;
            // 
            // gridColIcon
            // 
            gridColIcon.Caption = "Icon";
            gridColIcon.ColumnEdit = peIcon;
            gridColIcon.FieldName = "Icon";
            gridColIcon.Name = "gridColIcon";
            gridColIcon.OptionsColumn.ReadOnly = true;
            gridColIcon.Visible = true;
            gridColIcon.VisibleIndex = 0;
            gridColIcon.Width = 42;
            // 
            // peIcon
            // 
            peIcon.Name = "peIcon";
            // 
            // gridColSortOrder
            // 
            gridColSortOrder.Caption = "SortOrder";
            gridColSortOrder.FieldName = "SortOrder";
            gridColSortOrder.Name = "gridColSortOrder";
            // 
            // ceImagePresence
            // 
            ceImagePresence.AutoHeight = false;
            ceImagePresence.CheckStyle = CheckStyles.UserDefined;
            ceImagePresence.ImageOptions.ImageIndexChecked = 2;
            ceImagePresence.ImageOptions.Images = imageList1;
            ceImagePresence.Name = "ceImagePresence";
            ceImagePresence.ReadOnly = true;
            // 
            // imageList1
            // 
            imageList1.ImageStream = (ImageCollectionStreamer)resources.GetObject("imageList1.ImageStream");
            imageList1.Images.SetKeyName(0, "SingleImage.png");
            imageList1.Images.SetKeyName(1, "Folder.png");
            imageList1.Images.SetKeyName(2, "Check.png");
            // 
            // treeView
            // 
            treeView.CausesValidation = false;
            treeView.Columns.AddRange(new TreeListColumn[] { treeViewColImageKey, treeViewSortCol });
            treeView.Dock = DockStyle.Fill;
            treeView.EnableImprovedColumnSizing = true;
            treeView.Location = new Point(0, 37);
            treeView.Margin = new Padding(0);
            treeView.Name = "treeView";
            treeView.OptionsBehavior.Editable = false;
            treeView.OptionsBehavior.ReadOnly = true;
            treeView.OptionsSelection.EnableAppearanceFocusedCell = false;
            treeView.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus;
            treeView.OptionsView.ShowButtons = false;
            treeView.OptionsView.ShowColumns = false;
            treeView.OptionsView.ShowHorzLines = false;
            treeView.OptionsView.ShowIndicator = false;
            treeView.OptionsView.ShowRoot = false;
            treeView.OptionsView.ShowVertLines = false;
            treeView.Padding = new Padding(9, 2, 4, 4);
            treeView.RepositoryItems.AddRange(new RepositoryItem[] { peGlyph });
            treeView.RootValue = -1;
            treeView.RowHeight = 25;
            treeView.Size = new Size(295, 627);
            treeView.StateImageList = imageList1;
            treeView.TabIndex = 5;
            treeView.GetStateImage += new GetStateImageEventHandler(OnTreeViewGetStateImage);
            treeView.NodeCellStyle += new GetCustomNodeCellStyleEventHandler(OnTreeViewNodeCellStyle);
            treeView.CustomDrawNodeImages += new CustomDrawNodeImagesEventHandler(OnTreeViewCustomDrawNodeImage);
            treeView.KeyUp += new KeyEventHandler(OnTreeViewKeyUp);
            treeView.MouseDown += new MouseEventHandler(OnTreeViewMouseDown);
            treeView.MouseMove += new MouseEventHandler(OnTreeViewMouseMove);
            treeView.MouseUp += new MouseEventHandler(OnTreeViewMouseUp);
            // 
            // treeViewColImageKey
            // 
            treeViewColImageKey.FieldName = "ImageKey";
            treeViewColImageKey.Name = "treeViewColImageKey";
            treeViewColImageKey.OptionsColumn.AllowSort = false;
            treeViewColImageKey.OptionsColumn.ReadOnly = true;
            treeViewColImageKey.Visible = true;
            treeViewColImageKey.VisibleIndex = 0;
            treeViewColImageKey.Width = 232;
            // 
            // treeViewSortCol
            // 
            treeViewSortCol.FieldName = "SortOrder";
            treeViewSortCol.Name = "treeViewSortCol";
            treeViewSortCol.OptionsColumn.ReadOnly = true;
            treeViewSortCol.SortOrder = SortOrder.Ascending;
            // 
            // peGlyph
            // 
            peGlyph.Name = "peGlyph";
            // 
            // toolbarPanel
            // 
            toolbarPanel.ColumnCount = 7;
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 105F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 4F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 30F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 4F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 30F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 75F));
            toolbarPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 20F));
            toolbarPanel.Controls.Add(ddbSelectImageList, 0, 0);
            toolbarPanel.Controls.Add(btnDeleteItem, 6, 0);
            toolbarPanel.Controls.Add(btnItemDown, 2, 0);
            toolbarPanel.Controls.Add(btnItemUp, 4, 0);
            toolbarPanel.Dock = DockStyle.Fill;
            toolbarPanel.Location = new Point(0, 0);
            toolbarPanel.Margin = new Padding(0);
            toolbarPanel.Name = "toolbarPanel";
            toolbarPanel.RowCount = 1;
            toolbarPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            toolbarPanel.Size = new Size(295, 29);
            toolbarPanel.TabIndex = 2;
            // 
            // ddbSelectImageList
            // 
            ddbSelectImageList.Dock = DockStyle.Fill;
            ddbSelectImageList.DropDownArrowStyle = DropDownArrowStyle.Hide;
            ddbSelectImageList.DropDownControl = pmSelectImageList;
            ddbSelectImageList.Location = new Point(0, 0);
            ddbSelectImageList.Margin = new Padding(0);
            ddbSelectImageList.Name = "ddbSelectImageList";
            ddbSelectImageList.Size = new Size(105, 29);
            ddbSelectImageList.TabIndex = 0;
            ddbSelectImageList.Text = "Load Images";
            // 
            // pmSelectImageList
            // 
            pmSelectImageList.Manager = barManager;
            pmSelectImageList.Name = "pmSelectImageList";
            // 
            // barManager
            // 
            barManager.DockControls.Add(barDockControlTop);
            barManager.DockControls.Add(barDockControlBottom);
            barManager.DockControls.Add(barDockControlLeft);
            barManager.DockControls.Add(barDockControlRight);
            barManager.Form = this;
            barManager.MaxItemId = 4;
            // 
            // barDockControlTop
            // 
            barDockControlTop.CausesValidation = false;
            barDockControlTop.Dock = DockStyle.Top;
            barDockControlTop.Location = new Point(0, 0);
            barDockControlTop.Manager = barManager;
            barDockControlTop.Size = new Size(1044, 0);
            // 
            // barDockControlBottom
            // 
            barDockControlBottom.CausesValidation = false;
            barDockControlBottom.Dock = DockStyle.Bottom;
            barDockControlBottom.Location = new Point(0, 767);
            barDockControlBottom.Manager = barManager;
            barDockControlBottom.Size = new Size(1044, 0);
            // 
            // barDockControlLeft
            // 
            barDockControlLeft.CausesValidation = false;
            barDockControlLeft.Dock = DockStyle.Left;
            barDockControlLeft.Location = new Point(0, 0);
            barDockControlLeft.Manager = barManager;
            barDockControlLeft.Size = new Size(0, 767);
            // 
            // barDockControlRight
            // 
            barDockControlRight.CausesValidation = false;
            barDockControlRight.Dock = DockStyle.Right;
            barDockControlRight.Location = new Point(1044, 0);
            barDockControlRight.Manager = barManager;
            barDockControlRight.Size = new Size(0, 767);
            // 
            // btnDeleteItem
            // 
            btnDeleteItem.Dock = DockStyle.Fill;
            btnDeleteItem.Location = new Point(220, 0);
            btnDeleteItem.Margin = new Padding(0);
            btnDeleteItem.Name = "btnDeleteItem";
            btnDeleteItem.Size = new Size(75, 29);
            btnDeleteItem.TabIndex = 1;
            btnDeleteItem.Text = "Delete";
            btnDeleteItem.Click += new EventHandler(OnDeleteItemClick);
            // 
            // btnItemDown
            // 
            btnItemDown.Dock = DockStyle.Fill;
            btnItemDown.ImageOptions.ImageIndex = 1;
            btnItemDown.ImageOptions.ImageList = imageList2;
            btnItemDown.ImageOptions.Location = ImageLocation.MiddleCenter;
            btnItemDown.Location = new Point(109, 0);
            btnItemDown.Margin = new Padding(0);
            btnItemDown.Name = "btnItemDown";
            btnItemDown.Size = new Size(30, 29);
            btnItemDown.TabIndex = 2;
            btnItemDown.Click += new EventHandler(OnSetItemDownClick);
            // 
            // imageList2
            // 
            imageList2.Add("Up", (SvgImage)resources.GetObject("imageList2.Up"));
            imageList2.Add("Down", (SvgImage)resources.GetObject("imageList2.Down"));
            // 
            // btnItemUp
            // 
            btnItemUp.Dock = DockStyle.Fill;
            btnItemUp.ImageOptions.ImageIndex = 0;
            btnItemUp.ImageOptions.ImageList = imageList2;
            btnItemUp.ImageOptions.Location = ImageLocation.MiddleCenter;
            btnItemUp.Location = new Point(143, 0);
            btnItemUp.Margin = new Padding(0);
            btnItemUp.Name = "btnItemUp";
            btnItemUp.Size = new Size(30, 29);
            btnItemUp.TabIndex = 3;
            btnItemUp.Click += new EventHandler(OnSetItemUpClick);
            // 
            // DPIAwareImageCollectionEditorForm
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(1044, 767);
            Controls.Add(barDockControlLeft);
            Controls.Add(barDockControlRight);
            Controls.Add(barDockControlBottom);
            Controls.Add(barDockControlTop);
            LookAndFeel.SkinName = "Visual Studio 2013 Blue";
            LookAndFeel.UseDefaultLookAndFeel = false;
            MinimumSize = new Size(919, 550);
            Name = "DPIAwareImageCollectionEditorForm";
            Text = "Images Collection Editor";
            Controls.SetChildIndex(barDockControlTop, 0);
            Controls.SetChildIndex(barDockControlBottom, 0);
            Controls.SetChildIndex(barDockControlRight, 0);
            Controls.SetChildIndex(barDockControlLeft, 0);
            Controls.SetChildIndex(pnlMainForm, 0);
            ((ISupportInitialize)btnsPanel).EndInit();
            btnsPanel.ResumeLayout(false);
            pnlBottom.ResumeLayout(false);
            pnlBottom.PerformLayout();
            pnlMainForm.ResumeLayout(false);
            ((ISupportInitialize)pnlFrame).EndInit();
            pnlFrame.ResumeLayout(false);
            contentPanel.ResumeLayout(false);
            ((ISupportInitialize)gridControl).EndInit();
            ((ISupportInitialize)gridView).EndInit();
            ((ISupportInitialize)peIcon).EndInit();
            ((ISupportInitialize)ceImagePresence).EndInit();
            ((ISupportInitialize)imageList1).EndInit();
            ((ISupportInitialize)treeView).EndInit();
            ((ISupportInitialize)peGlyph).EndInit();
            toolbarPanel.ResumeLayout(false);
            ((ISupportInitialize)pmSelectImageList).EndInit();
            ((ISupportInitialize)barManager).EndInit();
            ((ISupportInitialize)imageList2).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
