/*
 * Provides a WinForms designer panel for editing the rows, columns and merged cell spans of an
 * ITableLayoutOwner. A host attaches the owner with SetTableOwner and hosts the drawing control
 * with AddContentControl. That control's Paint event positions the add/remove button panels beside
 * the table, and its MouseDown event decides whether a selection change opens the context menu.
 * Toolbar buttons, the side button panels and the popup menu edit the owner's Columns, Rows, Spans
 * and SelectedCells, and most edits then raise TableChanged. Element-level work is delegated to
 * abstract members: shifting elements, checking and clearing cells, resetting and fitting the
 * height.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Linq;
using System.Collections.Generic;
using DevExpress.XtraEditors.TableLayout;
using System.ComponentModel;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Docking2010;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ButtonPanel;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.Utils.Design {
    public abstract class TableEditorControlBase : XtraUserControl {
        /// <summary>
        /// Last table bounds seen while painting, cached so the button panels are moved only when
        /// the table actually moves or resizes.
        /// </summary>
        Rectangle tableBounds;
        /// <summary>
        /// Gap in pixels between the table edge and each side button panel.
        /// </summary>
        const int indent = 10;
        /// <summary>
        /// Set on each mouse down over the content control, so a later selection change opens the
        /// popup menu only when a right click caused it.
        /// </summary>
        bool rightBtnClick;
        IContainer components;
        SimpleButton btnUnMerge;
        SimpleButton btnMerge;
        SimpleButton btnHideGrid;
        public PanelControl panelTop;
        PanelControl panelBottom;
        SimpleButton btnReset;
        WindowsUIButtonPanel wuiColumns;
        WindowsUIButtonPanel wuiRows;
        SimpleButton btnOptimizeHeight;
        XtraScrollableControl contentPanel;
        PanelControl panelBorder;
        public TableEditorControlBase() {
            InitializeComponent();
            btnMerge.Click += btnMerge_Click;
            btnUnMerge.Click += btnSplit_Click;
            btnHideGrid.Click += btnHideGrid_Click;
            btnReset.Click += btnReset_Click;
            btnOptimizeHeight.Click += btnOptimizeHeight_Click;
            // Nothing is selected at construction, so both merge buttons start disabled.
            UpdateMergeButtonsState(0);
            SetToolTips();
        }
        void SetToolTips() {
            wuiColumns.Buttons[0].Properties.ToolTip = "Add a column to the end";
            wuiColumns.Buttons[1].Properties.ToolTip = "Remove the selected column";
            wuiRows.Buttons[0].Properties.ToolTip = "Add a row to the end";
            wuiRows.Buttons[1].Properties.ToolTip = "Remove the selected row";
            btnMerge.ToolTip = "Merge selected cells";
            btnUnMerge.ToolTip = "Unmerge selected cells";
            btnReset.ToolTip = "Reset the template layout";
        }
        protected virtual void RaiseTableChanged() {
            if (TableChanged != null)
                TableChanged(this, EventArgs.Empty);
        }
        protected virtual void RaiseAfterTableReset() {
            if (AfterTableReset != null)
                AfterTableReset(this, EventArgs.Empty);
        }
        /// <summary>
        /// Unsubscribes from the previous owner first, so switching owners never leaves a stale or
        /// doubled SelectedChanged handler; tableOwner must be non-null because it is dereferenced
        /// right after assignment.
        /// </summary>
        public void SetTableOwner(ITableLayoutOwner tableOwner) {
            if(TableOwner != null)
                TableOwner.SelectedChanged -= TableOwner_SelectedChanged;
            TableOwner = tableOwner;
            TableOwner.SelectedChanged += TableOwner_SelectedChanged;
            UpdateHideGridButton(TableOwner.IsTableEditMode);
        }
        /// <summary>
        /// The side button panels are re-parented onto the content control, so their Location
        /// values set in UpdateControlsLocation are relative to that control and match the table
        /// bounds it paints.
        /// </summary>
        public void AddContentControl(Control control) {
            this.ContentControl = control;
            contentPanel.Controls.Add(ContentControl);
            ContentControl.Dock = DockStyle.Fill;
            ContentControl.SendToBack();
            ContentControl.Paint += ContentControl_Paint;
            ContentControl.MouseDown += ContentControl_MouseDown;
            wuiColumns.Parent = control;
            wuiRows.Parent = control;
        }
        void ContentControl_MouseDown(object sender, MouseEventArgs e) {
            rightBtnClick = e.Button == MouseButtons.Right;
        }
        /// <summary>
        /// Also called directly by ClearCellsSelection with null args; there the count is 0, so the
        /// menu is never shown and both merge buttons are disabled.
        /// </summary>
        private void TableOwner_SelectedChanged(object sender, EventArgs e) {
            UpdateMergeButtonsState(TableOwner.SelectedCells.Count);
            if(rightBtnClick && TableOwner.SelectedCells.Count > 0)
                ShowPopupMenu();
        }
        public Control ContentControl { get; private set; }
        public ITableLayoutOwner TableOwner { get; private set; }
        Rectangle TableBounds {
            get { return tableBounds; }
            // Skipping equal values avoids repositioning the panels and resetting the scroll size
            // on every repaint.
            set {
                if(tableBounds == value) return;
                tableBounds = value;
                UpdateControlsLocation(TableBounds);
            }
        }
        /// <summary>
        /// Runs on every repaint of the content control and takes the table bounds from the owner's
        /// tile item view info; the TableBounds setter then repositions the panels only on change.
        /// </summary>
        void ContentControl_Paint(object sender, PaintEventArgs e) {
            if(TableOwner == null) return;
            var tileItemViewInfo = (TableOwner as TileItem).ItemInfo;
            if(tileItemViewInfo != null)
                TableBounds = tileItemViewInfo.Bounds;
        }
        /// <summary>
        /// Puts the row panel below the table and the column panel to its right, then sizes the
        /// scroll area to include both. Example: bounds (0,0,200,100) give wuiColumns at (210,0)
        /// and wuiRows at (0,110), so with sizes 23x54 and 58x24 the minimum scroll size is
        /// 233x134.
        /// </summary>
        void UpdateControlsLocation(Rectangle tableBounds) {
            wuiRows.Location = new Point(tableBounds.Left, tableBounds.Bottom + indent);
            wuiColumns.Location = new Point(tableBounds.Right + indent, tableBounds.Top);
            contentPanel.AutoScrollMinSize = new Size(wuiColumns.Location.X + wuiColumns.Width, wuiRows.Location.Y + wuiRows.Height);
        }
        void ShowPopupMenu() {
            DXPopupMenu menu = CreateMenu();
            MenuManagerHelper.StandardEx.ShowPopupMenu(menu, ContentControl, ContentControl.PointToClient(MousePosition));
        }
        DXPopupMenu CreateMenu() {
            DXPopupMenu popupMenu = new DXPopupMenu(null);
            popupMenu.Items.Add(new DXMenuItem("Insert Column Before", OnAddColumnBefore));
            popupMenu.Items.Add(new DXMenuItem("Insert Column After", OnAddColumnAfter));
            popupMenu.Items.Add(new DXMenuItem("Insert Row Above", OnAddRowBefore) { BeginGroup = true });
            popupMenu.Items.Add(new DXMenuItem("Insert Row Below", OnAddRowAfter));
            popupMenu.Items.Add(new DXMenuItem("Delete Column", OnRemoveColumn) { BeginGroup = true });
            popupMenu.Items.Add(new DXMenuItem("Delete Row", OnRemoveRow));
            return popupMenu;
        }
        /// <summary>
        /// Dispatches on the button caption, which must match the "Add"/"Remove" captions created
        /// in InitializeComponent; any other caption is ignored.
        /// </summary>
        private void wuiRowss_ButtonClick(object sender, ButtonEventArgs e) {
            switch(e.Button.Properties.Caption) {
                case "Add":
                    AddRow_Click();
                    break;
                case "Remove":
                    RemoveRow_Click();
                    break;
            }
        }
        private void wuiColumns_ButtonClick(object sender, ButtonEventArgs e) {
            switch(e.Button.Properties.Caption) {
                case "Add":
                    AddColumn_Click();
                    break;
                case "Remove":
                    RemoveColumn_Click();
                    break;
            }
        }
        void btnHideGrid_Click(object sender, EventArgs e) {
            TableOwner.IsTableEditMode = !TableOwner.IsTableEditMode;
            UpdateHideGridButton(TableOwner.IsTableEditMode);
        }
        /// <summary>
        /// Keys are the positions 0..n-1 of every column and row, so the confirmation appears only
        /// when some cell in the table holds content; an empty table resets without asking.
        /// </summary>
        void btnReset_Click(object sender, EventArgs e) {
            var columnKeys = TableOwner.Columns.Select(x => TableOwner.Columns.ToList().IndexOf(x));
            var rowKeys = TableOwner.Rows.Select(x => TableOwner.Rows.ToList().IndexOf(x));
            if(!CheckColumnsAreEmpty(columnKeys) || !CheckRowsAreEmpty(rowKeys)) {
                if(ShowResetDialog() != DialogResult.Yes)
                    return;
            }
            DoResetTable();
        }
        /// <summary>
        /// Removes every span that intersects the selection and adds none back, so all cells the
        /// selection touches return to unmerged.
        /// </summary>
        void btnSplit_Click(object sender, EventArgs e) {
            var span = TableLayoutHelper.CreateSpan(TableOwner.SelectedCells);
            TableLayoutHelper.RemoveIntersectedSpans(TableOwner.Spans, span);
            ClearCellsSelection();
            RaiseTableChanged();
        }
        /// <summary>
        /// Spans overlapping the selection are removed before the new span is added, so a cell
        /// never belongs to two spans.
        /// </summary>
        void btnMerge_Click(object sender, EventArgs e) {
            var span = TableLayoutHelper.CreateSpan(TableOwner.SelectedCells);
            TableLayoutHelper.RemoveIntersectedSpans(TableOwner.Spans, span);
            ClearCellsSelection();
            TableOwner.Spans.Add(span);
            RaiseTableChanged();
        }
        /// <summary>
        /// The remove buttons are refreshed even when nothing was removed, for example after the
        /// user declined the dialog.
        /// </summary>
        void RemoveRow_Click() {
            if(RemoveSelectedRows(TableOwner.SelectedCells)) {
                ClearCellsSelection();
                RaiseTableChanged();
            }
            UpdateRemoveButtonsState();
        }
        void RemoveColumn_Click() {
            if(RemoveSelectedColumns(TableOwner.SelectedCells)) {
                ClearCellsSelection();
                RaiseTableChanged();
            }
            UpdateRemoveButtonsState();
        }
        /// <summary>
        /// From an empty table the first click adds two columns: after the first add the count is
        /// 1, so the method recurses once, and then the count of 2 stops it.
        /// </summary>
        void AddColumn_Click() {
            AddColumnCore(-1);
            if(TableOwner.Columns.Count == 1)
                AddColumn_Click();
            UpdateRemoveButtonsState();
        }
        void AddRow_Click() {
            AddRowCore(-1);
            if(TableOwner.Rows.Count == 1)
                AddRow_Click();
            UpdateRemoveButtonsState();
        }
        void btnOptimizeHeight_Click(object sender, EventArgs e) {
            OptimizeHeight();
            RaiseTableChanged();
        }
        /// <summary>
        /// Subclass hooks that own the cell contents. The offset methods receive +1 after an insert
        /// at the new index, and after a removal they receive the highest removed index with a
        /// negative count.
        /// </summary>
        protected abstract void MakeElementsColumnOffset(int startColumn, int offset);
        protected abstract void MakeElementsRowOffset(int startRow, int offset);
        protected abstract bool CheckColumnsAreEmpty(IEnumerable<int> columns);
        protected abstract bool CheckRowsAreEmpty(IEnumerable<int> rows);
        protected abstract void ClearColumns(IEnumerable<int> columns);
        protected abstract void ClearRows(IEnumerable<int> rows);
        protected abstract void ResetTable();
        protected abstract void OptimizeHeight();
        /// <summary>
        /// A negative insertIndex appends the new definition; otherwise it is inserted at that
        /// position. Each call raises TableChanged once.
        /// </summary>
        void AddColumnCore(int insertIndex) {
            TableColumnDefinition definition = new TableColumnDefinition();
            if(insertIndex < 0)
                TableOwner.Columns.Add(definition);
            else
                TableOwner.Columns.Insert(insertIndex, definition);
            TableLayoutHelper.EnsureNewDefinitionVisibility(TableOwner.Columns, definition);
            RaiseTableChanged();
        }
        void AddRowCore(int insertIndex) {
            TableRowDefinition definition = new TableRowDefinition();
            if(insertIndex < 0)
                TableOwner.Rows.Add(definition);
            else
                TableOwner.Rows.Insert(insertIndex, definition);
            TableLayoutHelper.EnsureNewDefinitionVisibility(TableOwner.Rows, definition);
            RaiseTableChanged();
        }
        /// <summary>
        /// Uses the first selected cell only; Math.Max clamps a negative column to 0, so the new
        /// column is inserted in front of that cell's column.
        /// </summary>
        private void OnAddColumnBefore(object sender, EventArgs e) {
            if(TableOwner.SelectedCells.Count == 0)
                return;
            var cell = TableOwner.SelectedCells[0];
            int newColIndex = Math.Max(0, cell.Column);
            AddColumnCore(newColIndex);
            MakeElementsColumnOffset(newColIndex, 1);
        }
        void OnAddColumnAfter(object sender, EventArgs e) {
            if(TableOwner.SelectedCells.Count == 0)
                return;
            var cell = TableOwner.SelectedCells[0];
            // Clamped to the current count so the insert stays valid; e.g. with 3 columns and
            // column 2 selected, the index is 3, which equals Count and appends at the end.
            int newColIndex = Math.Min(cell.Column + 1, TableOwner.Columns.Count);
            AddColumnCore(newColIndex);
            MakeElementsColumnOffset(newColIndex, 1);
        }
        void OnAddRowBefore(object sender, EventArgs e) {
            if(TableOwner.SelectedCells.Count == 0)
                return;
            var cell = TableOwner.SelectedCells[0];
            int newColIndex = Math.Max(0, cell.Row);
            AddRowCore(newColIndex);
            MakeElementsRowOffset(newColIndex, 1);
        }
        void OnAddRowAfter(object sender, EventArgs e) {
            if(TableOwner.SelectedCells.Count == 0)
                return;
            var cell = TableOwner.SelectedCells[0];
            int newColIndex = Math.Min(cell.Row + 1, TableOwner.Rows.Count);
            AddRowCore(newColIndex);
            MakeElementsRowOffset(newColIndex, 1);
        }
        void OnRemoveColumn(object sender, EventArgs e) {
            if(RemoveSelectedColumns(TableOwner.SelectedCells)) {
                ClearCellsSelection();
                RaiseTableChanged();
            }
        }
        void OnRemoveRow(object sender, EventArgs e) {
            if(RemoveSelectedRows(TableOwner.SelectedCells)) {
                ClearCellsSelection();
                RaiseTableChanged();
            }
        }
        /// <summary>
        /// Clears the owner's selection and then runs the selection handler by hand to refresh the
        /// merge buttons.
        /// </summary>
        void ClearCellsSelection() {
            TableOwner.SelectedCells.Clear();
            TableOwner_SelectedChanged(this, null);
        }
        /// <summary>
        /// Removes the whole contiguous range from the lowest to the highest selected row,
        /// including unselected rows in between. For example, selected rows 1 and 3 remove rows 1,
        /// 2 and 3, and then MakeElementsRowOffset(3, -3) runs. With no selection, a cell built
        /// with the last row index is added to the passed list, so the last row is removed. If the
        /// rows hold content and the user declines the dialog, nothing is removed and false is
        /// returned.
        /// </summary>
        bool RemoveSelectedRows(List<TableCell> selectedCells) {
            if(TableOwner.Rows.Count == 0)
                return false;
            if(selectedCells.Count == 0)
                selectedCells.Add(new TableCell(0, TableOwner.Rows.Count - 1));
            IEnumerable<int> rowKeys = selectedCells.Select(x => x.Row);
            if(!CheckRowsAreEmpty(rowKeys)) {
                if(ShowDeleteDialog(true) == DialogResult.Yes)
                    ClearRows(rowKeys);
                else
                    return false;
            }
            int minIndex = rowKeys.Min();
            int maxIndex = rowKeys.Max();
            List<TableRowDefinition> definitions = new List<TableRowDefinition>();
            for(int i = minIndex; i <= maxIndex; i++)
                definitions.Add(TableOwner.Rows[i]);
            foreach(TableRowDefinition item in definitions)
                TableOwner.Rows.Remove(item);
            int removableItemsCount = maxIndex - minIndex + 1;
            MakeElementsRowOffset(maxIndex, -removableItemsCount);
            return true;
        }
        /// <summary>
        /// Mirrors RemoveSelectedRows for columns. With no selection, the last column index is
        /// passed as the first TableCell argument, and the whole min..max column range is removed.
        /// </summary>
        bool RemoveSelectedColumns(List<TableCell> selectedCells) {
            if(TableOwner.Columns.Count == 0)
                return false;
            if(selectedCells.Count == 0)
                selectedCells.Add(new TableCell(TableOwner.Columns.Count - 1, 0));
            IEnumerable<int> columnKeys = selectedCells.Select(x => x.Column);
            if(!CheckColumnsAreEmpty(columnKeys)) {
                if(ShowDeleteDialog(false) == DialogResult.Yes)
                    ClearColumns(columnKeys);
                else
                    return false;
            }
            int minIndex = columnKeys.Min();
            int maxIndex = columnKeys.Max();
            List<TableColumnDefinition> definitions = new List<TableColumnDefinition>();
            for(int i = minIndex; i <= maxIndex; i++)
                definitions.Add(TableOwner.Columns[i]);
            foreach(TableColumnDefinition item in definitions)
                TableOwner.Columns.Remove(item);
            int removableItemsCount = maxIndex - minIndex + 1;
            MakeElementsColumnOffset(maxIndex, -removableItemsCount);
            return true;
        }
        private void DoResetTable() {
            ResetTable();
            RaiseAfterTableReset();
        }
        /// <summary>
        /// No selection disables both buttons. A single cell allows only Unmerge, because a
        /// one-cell span can only be split. Two or more cells enable both.
        /// </summary>
        void UpdateMergeButtonsState(int selectedCellsCount) {
            switch(selectedCellsCount) {
                case 0:
                    btnMerge.Enabled = false;
                    btnUnMerge.Enabled = false;
                    break;
                case 1:
                    btnMerge.Enabled = false;
                    btnUnMerge.Enabled = true;
                    break;
                default:
                    btnMerge.Enabled = true;
                    btnUnMerge.Enabled = true;
                    break;
            }
        }
        /// <summary>
        /// Index 1 is the "Remove" button in both panels, following the order in
        /// InitializeComponent; a remove button is disabled once its collection is empty.
        /// </summary>
        void UpdateRemoveButtonsState() {
            if(TableOwner == null)
                return;
            wuiRows.Buttons[1].Properties.Enabled = TableOwner.Rows.Count > 0;
            wuiColumns.Buttons[1].Properties.Enabled = TableOwner.Columns.Count > 0;
        }
        void UpdateHideGridButton(bool gridVisible) {
            btnHideGrid.Text = gridVisible ? "Hide Grid" : "Show Grid";
        }
        /// <summary>
        /// The item name fills both {0} placeholders, so the text reads consistently for a row or a
        /// column.
        /// </summary>
        DialogResult ShowDeleteDialog(bool isRow) {
            string itemName = isRow ? "row" : "column";
            string message = string.Format("The {0} you are going to delete is not empty. Do you want to delete this {0} and its contents?", itemName);
            return XtraDesignMessageBox.Show(this.FindForm(), message, string.Format("Delete {0}", itemName), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }
        DialogResult ShowResetDialog() {
            return XtraDesignMessageBox.Show(this.FindForm(), "Do you want to reset the layout and delete the existing elements?", "Confirm layout reset", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }
        public event EventHandler TableChanged;
        public event EventHandler AfterTableReset;
        protected override void Dispose(bool disposing) {
            if(disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }
        /// <summary>
        /// Builds a top bar with Merge, Unmerge and Best Height, a bottom bar with Reset and Hide
        /// Grid, and a bordered scrollable content area that first holds the two side panels.
        /// Docked controls are laid out in reverse order of addition, so panelBorder, added first,
        /// fills the space left by the top and bottom bars.
        /// </summary>
        void InitializeComponent() {
            WindowsUIButtonImageOptions columnAddImageOptions = new WindowsUIButtonImageOptions();
            WindowsUIButtonImageOptions columnRemoveImageOptions = new WindowsUIButtonImageOptions();
            WindowsUIButtonImageOptions rowAddImageOptions = new WindowsUIButtonImageOptions();
            WindowsUIButtonImageOptions rowRemoveImageOptions = new WindowsUIButtonImageOptions();
            this.wuiColumns = new WindowsUIButtonPanel();
            this.wuiRows = new WindowsUIButtonPanel();
            this.btnMerge = new SimpleButton();
            this.btnUnMerge = new SimpleButton();
            this.btnHideGrid = new SimpleButton();
            this.panelTop = new PanelControl();
            this.btnOptimizeHeight = new SimpleButton();
            this.panelBottom = new PanelControl();
            this.btnReset = new SimpleButton();
            this.contentPanel = new XtraScrollableControl();
            this.panelBorder = new PanelControl();
            ((ISupportInitialize)(this.panelTop)).BeginInit();
            this.panelTop.SuspendLayout();
            ((ISupportInitialize)(this.panelBottom)).BeginInit();
            this.panelBottom.SuspendLayout();
            this.contentPanel.SuspendLayout();
            ((ISupportInitialize)(this.panelBorder)).BeginInit();
            this.panelBorder.SuspendLayout();
            this.SuspendLayout();
            // 
            // wuiColumns
            // 
            this.wuiColumns.AllowGlyphSkinning = false;
            this.wuiColumns.ButtonInterval = 2;
            columnAddImageOptions.SvgImage = DevExpress.Design.Properties.Resources.Add_Row;
            columnRemoveImageOptions.SvgImage = DevExpress.Design.Properties.Resources.Remove_Row;
            this.wuiColumns.Buttons.AddRange(new IBaseButton[] {
                new WindowsUIButton("Add", false, columnAddImageOptions),
                new WindowsUIButton("Remove", false, columnRemoveImageOptions)});
            this.wuiColumns.ContentAlignment = ContentAlignment.TopLeft;
            this.wuiColumns.Location = new Point(206, 52);
            this.wuiColumns.Name = "wuiColumns";
            this.wuiColumns.Orientation = Orientation.Vertical;
            this.wuiColumns.Size = new Size(23, 54);
            this.wuiColumns.TabIndex = 10;
            this.wuiColumns.Text = "windowsUIButtonPanel2";
            this.wuiColumns.UseButtonBackgroundImages = false;
            this.wuiColumns.ButtonClick += new ButtonEventHandler(this.wuiColumns_ButtonClick);
            // 
            // wuiRows
            // 
            this.wuiRows.AllowGlyphSkinning = false;
            this.wuiRows.ButtonInterval = 2;
            rowAddImageOptions.SvgImage = DevExpress.Design.Properties.Resources.Add_Row;
            rowRemoveImageOptions.SvgImage = DevExpress.Design.Properties.Resources.Remove_Row;
            this.wuiRows.Buttons.AddRange(new IBaseButton[] {
                new WindowsUIButton("Add", false, rowAddImageOptions),
                new WindowsUIButton("Remove", false, rowRemoveImageOptions)});
            this.wuiRows.ContentAlignment = ContentAlignment.TopLeft;
            this.wuiRows.Location = new Point(49, 99);
            this.wuiRows.Name = "wuiRows";
            this.wuiRows.Size = new Size(58, 24);
            this.wuiRows.TabIndex = 9;
            this.wuiRows.Text = "windowsUIButtonPanel1";
            this.wuiRows.UseButtonBackgroundImages = false;
            this.wuiRows.ButtonClick += new ButtonEventHandler(this.wuiRowss_ButtonClick);
            // 
            // btnMerge
            // 
            this.btnMerge.Location = new Point(0, 0);
            this.btnMerge.Name = "btnMerge";
            this.btnMerge.Size = new Size(80, 30);
            this.btnMerge.TabIndex = 0;
            this.btnMerge.Text = "Merge";
            // 
            // btnUnMerge
            // 
            this.btnUnMerge.Location = new Point(86, 0);
            this.btnUnMerge.Name = "btnUnMerge";
            this.btnUnMerge.Size = new Size(80, 30);
            this.btnUnMerge.TabIndex = 1;
            this.btnUnMerge.Text = "Unmerge";
            // 
            // btnHideGrid
            // 
            this.btnHideGrid.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnHideGrid.Location = new Point(540, 6);
            this.btnHideGrid.Name = "btnHideGrid";
            this.btnHideGrid.Size = new Size(80, 30);
            this.btnHideGrid.TabIndex = 4;
            this.btnHideGrid.Text = "Hide Grid";
            // 
            // panelTop
            // 
            this.panelTop.BorderStyle = BorderStyles.NoBorder;
            this.panelTop.Controls.Add(this.btnOptimizeHeight);
            this.panelTop.Controls.Add(this.btnUnMerge);
            this.panelTop.Controls.Add(this.btnMerge);
            this.panelTop.Dock = DockStyle.Top;
            this.panelTop.Location = new Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new Size(620, 36);
            this.panelTop.TabIndex = 5;
            // 
            // btnOptimizeHeight
            // 
            this.btnOptimizeHeight.Location = new Point(172, 0);
            this.btnOptimizeHeight.Name = "btnOptimizeHeight";
            this.btnOptimizeHeight.Size = new Size(80, 30);
            this.btnOptimizeHeight.TabIndex = 2;
            this.btnOptimizeHeight.Text = "Best Height";
            // 
            // panelBottom
            // 
            this.panelBottom.BorderStyle = BorderStyles.NoBorder;
            this.panelBottom.Controls.Add(this.btnReset);
            this.panelBottom.Controls.Add(this.btnHideGrid);
            this.panelBottom.Dock = DockStyle.Bottom;
            this.panelBottom.Location = new Point(0, 426);
            this.panelBottom.Name = "panelBottom";
            this.panelBottom.Size = new Size(620, 36);
            this.panelBottom.TabIndex = 6;
            // 
            // btnReset
            // 
            this.btnReset.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnReset.Location = new Point(0, 6);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new Size(80, 30);
            this.btnReset.TabIndex = 5;
            this.btnReset.Text = "Reset";
            // 
            // contentPanel
            // 
            this.contentPanel.AllowTouchScroll = true;
            this.contentPanel.AlwaysScrollActiveControlIntoView = false;
            this.contentPanel.AutoScroll = false;
            this.contentPanel.Controls.Add(this.wuiColumns);
            this.contentPanel.Controls.Add(this.wuiRows);
            this.contentPanel.Dock = DockStyle.Fill;
            this.contentPanel.Location = new Point(2, 2);
            this.contentPanel.Name = "contentPanel";
            this.contentPanel.Size = new Size(616, 386);
            this.contentPanel.TabIndex = 11;
            // 
            // panelBorder
            // 
            this.panelBorder.BorderStyle = BorderStyles.Simple;
            this.panelBorder.Controls.Add(this.contentPanel);
            this.panelBorder.Dock = DockStyle.Fill;
            this.panelBorder.Location = new Point(0, 36);
            this.panelBorder.Name = "panelBorder";
            this.panelBorder.Size = new Size(620, 390);
            this.panelBorder.TabIndex = 11;
            // 
            // TableEditorControlBase
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.panelBorder);
            this.Controls.Add(this.panelTop);
            this.Controls.Add(this.panelBottom);
            this.Name = "TableEditorControlBase";
            this.Size = new Size(620, 462);
            ((ISupportInitialize)(this.panelTop)).EndInit();
            this.panelTop.ResumeLayout(false);
            ((ISupportInitialize)(this.panelBottom)).EndInit();
            this.panelBottom.ResumeLayout(false);
            this.contentPanel.ResumeLayout(false);
            ((ISupportInitialize)(this.panelBorder)).EndInit();
            this.panelBorder.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
