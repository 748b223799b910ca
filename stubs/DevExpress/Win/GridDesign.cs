// Stand-in for DevExpress (WinForms part): the DevExpress.XtraGrid members the design-time code (006) uses besides those
// the VB parts use: views made by registered view kinds (Registrator), unbound columns filled by CustomUnboundColumnData,
// update batches, row handles of data-source rows, the grid's options, and drawing a cell the default way.
using System;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Registrator;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid.Registrator
{
    /// <summary>A kind of view a grid can make by name.</summary>
    public partial class GridInfoRegistrator
    {
        public virtual string ViewName => "GridView";
        public virtual BaseView CreateView(GridControl grid) => new GridView(grid);
    }
    public partial class InfoCollection : CollectionBase
    {
        public GridInfoRegistrator this[string viewName] => List.Cast<GridInfoRegistrator>().LastOrDefault(r => r.ViewName == viewName);
        public int Add(GridInfoRegistrator registrator) => List.Add(registrator);
    }
}

namespace DevExpress.XtraGrid
{
    public partial class GridControl
    {
        InfoCollection availableViews;
        bool loaded;
        /// <summary>The kinds of views this grid can make (CreateView).</summary>
        protected InfoCollection AvailableViews
        {
            get
            {
                if (availableViews == null) { availableViews = new InfoCollection(); RegisterAvailableViewsCore(availableViews); }
                return availableViews;
            }
        }
        protected virtual void RegisterAvailableViewsCore(InfoCollection collection) => collection.Add(new GridInfoRegistrator());
        /// <summary>Makes a view of a registered kind for this grid (null for an unknown kind).</summary>
        public BaseView CreateView(string viewName) => AvailableViews[viewName]?.CreateView(this);
        protected virtual BaseView CreateDefaultView() => CreateView("GridView");
        /// <summary>Called once, when the grid is first created on screen.</summary>
        protected virtual void OnLoaded() { }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (loaded) return;
            loaded = true;
            OnLoaded();
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumn
    {
        public object Tag { get; set; }
        /// <summary>The kind of values of an unbound column (its values come from CustomUnboundColumnData).</summary>
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
    }

    /// <summary>Asks for (IsGetData) or hands over (IsSetData) the value of an unbound column in a row.</summary>
    public partial class CustomColumnDataEventArgs : EventArgs
    {
        public CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, object value, bool isGetData)
        { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; Value = value; IsGetData = isGetData; }
        public GridColumn Column { get; }
        public int ListSourceRowIndex { get; }
        public object Row { get; }
        public object Value { get; set; }
        public bool IsGetData { get; }
        public bool IsSetData => !IsGetData;
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class RowCellCustomDrawEventArgs
    {
        internal Action DefaultDrawAction;
        /// <summary>Draws the cell as the grid would (background, value, border).</summary>
        public void DefaultDraw() => DefaultDrawAction?.Invoke();
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class GridOptionsView
    {
        public bool EnableAppearanceEvenRow { get; set; }
        public DefaultBoolean ShowPreviewRowLines { get; set; }
        public bool ShowPreview { get; set; }
    }
    public partial class GridOptionsCustomization
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
    }
    public partial class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
    }

    public partial class GridView
    {
        int updateCount;
        public GridView(GridControl grid) : this() { GridControl = grid; }
        /// <summary>The name of this kind of view, as a grid registers it.</summary>
        protected virtual string ViewName => "GridView";
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        /// <summary>The column that takes the width the other columns leave.</summary>
        public GridColumn AutoFillColumn { get; set; }
        /// <summary>The height of the data rows (0 or less: the grid's own).</summary>
        public int RowHeight { get; set; } = -1;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;

        /// <summary>No rebuild between BeginUpdate and EndUpdate; EndUpdate shows all changes at once.</summary>
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0 && --updateCount == 0) Rebuild(); }
        public object GetFocusedRow() => GetRow(FocusedRowHandle);
        /// <summary>The handle of the row that shows the data-source row at this index.</summary>
        public int GetRowHandle(int listSourceRowIndex)
        {
            if (source == null || listSourceRowIndex < 0 || listSourceRowIndex >= source.Count) return GridControl.InvalidRowHandle;
            return FindRow(source[listSourceRowIndex]);
        }
        /// <summary>The data-source row a row handle shows, as its index in the data source.</summary>
        public int GetDataSourceRowIndex(int rowHandle)
        {
            var row = GetRow(rowHandle);
            return source == null || row == null ? -1 : source.IndexOf(row);
        }

        /// <summary>A column whose field the data-source rows do not have: its values come from CustomUnboundColumnData.</summary>
        bool IsUnbound(GridColumn column)
        {
            if (column == null) return false;
            if (string.IsNullOrEmpty(column.FieldName)) return true;
            return source != null && ListBindingHelper.GetListItemProperties(source).Find(column.FieldName, true) == null;
        }
        object GetUnboundValue(int rowHandle, GridColumn column)
        {
            var row = GetRow(rowHandle);
            if (row == null) return null;
            var e = new CustomColumnDataEventArgs(column, GetDataSourceRowIndex(rowHandle), row, null, true);
            CustomUnboundColumnData?.Invoke(this, e);
            return e.Value;
        }
        /// <summary>The value of an unbound column's cell, which the grid asks for as it has no field to read (a check box
        /// cell draws its value, not a formatted one).</summary>
        void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var column = ColumnAt(e.ColumnIndex);
            if (e.RowIndex < RowCount && IsUnbound(column)) e.Value = GetUnboundValue(e.RowIndex, column);
        }
    }
}
