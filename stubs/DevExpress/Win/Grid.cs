// Stand-in for DevExpress (WinForms part): DevExpress.XtraGrid. GridControl is a DataGridView that shows its GridView's
// columns over the bound DataSource (sorted by the grouped and sorted columns, filtered by CustomRowFilter and the find
// text); GridView answers rows, cells and focus by row handle (the grid's row index) and raises the events the code handles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid
{
    public partial class ViewCollection : CollectionBase
    {
        public int Add(BaseView view) => List.Add(view);
        public void AddRange(BaseView[] views) { foreach (var v in views) if (!List.Contains(v)) List.Add(v); }
    }
    public partial class EmbeddedNavigatorOptions
    {
        public Padding Margin { get; set; }
    }

    /// <summary>The grid: a DataGridView whose columns, rows and events come from its MainView.</summary>
    public partial class GridControl : DataGridView, ISupportInitialize
    {
        public const int InvalidRowHandle = int.MinValue;
        BaseView mainView;
        object dataSource;
        string dataMember = "";
        int updating;
        bool initializing;
        public GridControl()
        {
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToResizeRows = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            BackgroundColor = SystemColors.Window;
            BorderStyle = BorderStyle.FixedSingle;
            RowHeadersWidth = 24;
            DataError += (s, e) => e.ThrowException = false;
        }
        /// <summary>The view shown; until one is set, the default view (CreateDefaultView) is made and shown.</summary>
        public BaseView MainView
        {
            get => mainView ?? (MainView = CreateDefaultView());
            set
            {
                if (mainView == value) return;
                (mainView as GridView)?.Detach();
                mainView = value;
                if (value != null) { value.GridControl = this; if (!ViewCollection.Cast<BaseView>().Contains(value)) ViewCollection.Add(value); }
                Rebind();
            }
        }
        public BaseView DefaultView => MainView;
        public ViewCollection ViewCollection { get; } = new ViewCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public EmbeddedNavigatorOptions EmbeddedNavigator { get; } = new EmbeddedNavigatorOptions();
        public DefaultBoolean UseDirectXPaint { get; set; }
        public object MenuManager { get; set; }
        /// <summary>The rows shown: a DataTable, DataView, DataSet (with DataMember), BindingSource or list.</summary>
        public new object DataSource
        {
            get => dataSource;
            set { dataSource = value; Rebind(); (mainView as GridView)?.RaiseDataSourceChanged(); }
        }
        public new string DataMember { get => dataMember; set { dataMember = value ?? ""; Rebind(); } }
        public void BeginUpdate() => updating++;
        public void EndUpdate() { if (--updating <= 0) { updating = 0; Rebind(); } }
        public void ForceInitialize() => Rebind();
        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; Rebind(); }
        internal void Rebind() { if (updating == 0 && !initializing) (mainView as GridView)?.Rebuild(); }
        internal object BaseDataSource { get => base.DataSource; set => base.DataSource = value; }
        public void ExportToXlsx(string path) => (mainView as ColumnView)?.ExportToXlsx(path);
    }

    public partial class GridSummaryItem
    {
        public GridSummaryItem(SummaryItemType summaryType, string fieldName, string displayFormat) { SummaryType = summaryType; FieldName = fieldName; DisplayFormat = displayFormat; }
        public SummaryItemType SummaryType { get; set; } = SummaryItemType.None;
        public string FieldName { get; set; }
        public string DisplayFormat { get; set; }
        public object SummaryValue { get; internal set; }
        public string GetDisplayText(object value) =>
            string.IsNullOrEmpty(DisplayFormat) ? Convert.ToString(value) : (DisplayFormat.Contains("{") ? string.Format(DisplayFormat, value) : (value is IFormattable f ? f.ToString(DisplayFormat, null) : Convert.ToString(value)));
    }
    public partial class GridColumnSummaryItem : GridSummaryItem
    {
        public GridColumnSummaryItem(SummaryItemType summaryType, string fieldName, string displayFormat) : base(summaryType, fieldName, displayFormat) { }
    }
    public partial class GridSummaryItemCollection : CollectionBase
    {
        public void AddRange(GridSummaryItem[] items) { foreach (var i in items) List.Add(i); }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowFocus { get; set; } = true;
        public DefaultBoolean AllowGroup { get; set; }
        public DefaultBoolean AllowMerge { get; set; }
        public bool AllowMove { get; set; } = true;
        public DefaultBoolean AllowSort { get; set; }
        public bool AllowShowHide { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
        public DefaultBoolean Printable { get; set; }
    }
    public partial class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
    }
    public partial class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
    }
    public partial class GridColumnSortInfoCollection : CollectionBase
    {
        internal GridView View;
        public GridColumnSortInfo this[int index] => (GridColumnSortInfo)List[index];
        public void AddRange(GridColumnSortInfo[] infos) { foreach (var s in infos) List.Add(s); Apply(); }
        void Apply()
        {
            int n = 0;
            foreach (GridColumnSortInfo s in List) if (s.Column != null) { s.Column.SortOrder = s.SortOrder; s.Column.SortIndex = n++; }
            View?.ApplyGroupCount();
            View?.RebuildSoon();
        }
    }
    public partial class GridColumnSummaryItemCollection : DevExpress.XtraGrid.GridSummaryItemCollection { }

    /// <summary>A column of a grid view: the field it shows and how.</summary>
    public partial class GridColumn : Component
    {
        bool visible; int visibleIndex = -1; int width = 75; string caption = "", fieldName = "";
        RepositoryItem columnEdit;
        public GridColumn() { }
        public string Name { get; set; }
        public string Caption { get => caption; set { caption = value ?? ""; View?.LayoutChangedSoon(); } }
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; View?.LayoutChangedSoon(); } }
        public bool Visible
        {
            get => visible;
            set
            {
                if (visible == value) return;
                visible = value;
                if (value && visibleIndex < 0) visibleIndex = View == null ? 0 : View.Columns.Cast<GridColumn>().Select(c => c.VisibleIndex).DefaultIfEmpty(-1).Max() + 1;
                if (!value) visibleIndex = -1;
                View?.LayoutChangedSoon();
            }
        }
        public int VisibleIndex
        {
            get => visibleIndex;
            set { visibleIndex = value; visible = value >= 0; View?.LayoutChangedSoon(); }
        }
        public int Width { get => width; set { width = value; View?.LayoutChangedSoon(); } }
        public int MinWidth { get; set; } = 20;
        public RepositoryItem ColumnEdit { get => columnEdit; set { columnEdit = value; View?.LayoutChangedSoon(); } }
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public int GroupIndex { get; set; } = -1;
        public ColumnSortOrder SortOrder { get; set; }
        public int SortIndex { get; set; } = -1;
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public GridColumnSummaryItemCollection Summary { get; } = new GridColumnSummaryItemCollection();
        public GridView View { get; internal set; }
        public string GetCaption() => string.IsNullOrEmpty(caption) ? GridView.SplitCamel(fieldName) : caption;
        public string GetTextCaption() => GetCaption();
        public override string ToString() => GetCaption();
    }

    public partial class GridColumnCollection : CollectionBase
    {
        readonly GridView view;
        public GridColumnCollection(GridView view) { this.view = view; }
        /// <summary>The column with this field name (or, failing that, this name).</summary>
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
        public GridColumn ColumnByFieldName(string fieldName) => List.Cast<GridColumn>().FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public GridColumn ColumnByName(string name) => List.Cast<GridColumn>().FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
        public int Add(GridColumn column) { column.View = view; int i = List.Add(column); view?.LayoutChangedSoon(); return i; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) { c.View = view; List.Add(c); } view?.LayoutChangedSoon(); }
        protected override void OnClearComplete() => view?.LayoutChangedSoon();
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowOnlyInEditor }

    public partial class CellValueChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Carries only the handle and the column; DevExpress's CellValueChangedEventArgs also
        /// gives the new Value.
        /// </summary>
        public CellValueChangedEventArgs(int rowHandle, GridColumn column) { RowHandle = rowHandle; Column = column; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public partial class FocusedRowChangedEventArgs : EventArgs { }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
    public partial class RowFilterEventArgs : EventArgs
    {
        public RowFilterEventArgs(int listSourceRow, bool visible) { ListSourceRow = listSourceRow; Visible = visible; }
        public int ListSourceRow { get; }
        public bool Visible { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RowFilterEventHandler(object sender, RowFilterEventArgs e);
    public partial class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, int rowHandle, GridColumn column, string displayText)
        { Cache = cache; Bounds = bounds; RowHandle = rowHandle; Column = column; DisplayText = displayText; }
        public GraphicsCache Cache { get; }
        public Rectangle Bounds { get; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public string DisplayText { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    /// <summary>A view of a grid: the base of the column views.</summary>
    public partial class BaseView : Component, ISupportInitialize
    {
        public GridControl GridControl { get; set; }
        public string Name { get; set; }
        public bool IsLoading { get; protected set; }
        public virtual void BeginInit() => IsLoading = true;
        public virtual void EndInit() { IsLoading = false; GridControl?.Rebind(); }
    }

    public partial class ColumnViewOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        public DefaultBoolean AllowAddRows { get; set; }
        public DefaultBoolean AllowDeleteRows { get; set; }
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoExpandAllGroups { get; set; }
        public EditorShowMode EditorShowMode { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
    }
    public partial class ColumnViewOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceHideSelection { get; set; } = true;
        public bool InvertSelection { get; set; }
    }
    public partial class ColumnViewOptionsFind
    {
        /// <summary>
        /// Only stored: no find panel is shown in this stub, unlike DevExpress; a find text reaches
        /// the view only through ApplyFindFilter.
        /// </summary>
        public bool AlwaysVisible { get; set; }
        public bool ShowFindButton { get; set; } = true;
        public DefaultBoolean AllowFindPanel { get; set; }
    }
    public partial class ColumnViewOptionsView
    {
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
    }
    public partial class ViewPrintOptionsBase
    {
        public bool AutoWidth { get; set; } = true;
        public bool ShowPrintExportProgress { get; set; } = true;
    }

    /// <summary>A view with columns; GridView does the work. Its filter (RowCriteria) is kept as a setting that the
    /// designer shows with the columns' captions; the rows shown are not filtered by it.</summary>
    public partial class ColumnView : BaseView, DevExpress.Data.Filtering.Helpers.IFilteredComponent
    {
        [DefaultValue(null), TypeConverter("DevExpress.Utils.Design.FilterTypeConverter, DevExpress.Design")]
        public DevExpress.Data.Filtering.CriteriaOperator RowCriteria { get; set; }
        /// <summary>The fields a filter of the view names: its columns, by field name and caption.</summary>
        public DevExpress.XtraEditors.Filtering.FilterColumnCollection CreateFilterColumnCollection()
        {
            var result = new DevExpress.XtraEditors.Filtering.FilterColumnCollection();
            // Every field gets the type object and no editor, where DevExpress gives each filter
            // column its field's type and the column's editor.
            if (Columns != null) foreach (GridColumn column in Columns) result.Add(new DevExpress.XtraEditors.Filtering.FilterColumn(column.FieldName, column.Caption, typeof(object)));
            return result;
        }
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsSelection OptionsSelection { get; } = new ColumnViewOptionsSelection();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public ViewPrintOptionsBase OptionsPrint { get; } = new ViewPrintOptionsBase();
        public virtual GridColumnCollection Columns => null;
        /// <summary>The visible columns in display order and the shown text of each visible row (for exports).</summary>
        internal virtual (List<GridColumn> columns, List<object[]> rows) ExportData() => (new List<GridColumn>(), new List<object[]>());
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, Row, RowCell, RowIndicator, Column, EmptyRow, Footer, VScrollBar, HScrollBar, ColumnPanel, RowEdge, Caption }
    public partial class GridHitInfo
    {
        public GridHitTest HitTest { get; internal set; }
        public Point HitPoint { get; internal set; }
        public int RowHandle { get; internal set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; internal set; }
        public BaseView View { get; internal set; }
        public bool InRow => HitTest == GridHitTest.Row || HitTest == GridHitTest.RowCell || HitTest == GridHitTest.RowIndicator || HitTest == GridHitTest.RowEdge;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
    }
    public partial class IndicatorObjectInfoArgs
    {
        public bool IsRowIndicator { get; internal set; } = true;
        public int ImageIndex { get; set; } = -1;
        public Rectangle Bounds { get; internal set; }
        public int RowHandle { get; internal set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum NewItemRowPosition { None, Top, Bottom }
    public enum DrawFocusRectStyle { None, RowFocus, CellFocus, RowFullFocus }
    public enum CustomizationFormSortMode { Default, Alphabetically }

    public partial class GridOptionsView : ColumnViewOptionsView
    {
        /// <summary>
        /// Only stored: no group panel is drawn here, whereas DevExpress shows the panel where
        /// columns are dragged to group.
        /// </summary>
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowFooter { get; set; }
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ColumnAutoWidth { get; set; } = true;
        public bool RowAutoHeight { get; set; }
        public bool ColumnHeaderAutoHeight { get; set; }
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public DefaultBoolean ShowHorizontalLines { get; set; }
        public DefaultBoolean ShowVerticalLines { get; set; }
        public bool ShowGroupedColumns { get; set; }
    }
    public partial class GridOptionsCustomization
    {
        public bool AllowRowSizing { get; set; }
        public bool AllowSort { get; set; } = true;
        public DefaultBoolean CustomizationFormSearchBoxVisible { get; set; }
        public CustomizationFormSortMode AdvancedCustomizationFormSortMode { get; set; }
    }
    public partial class GridOptionsDetail
    {
        public bool ShowDetailTabs { get; set; } = true;
    }
    public partial class GridOptionsEditForm { public int PopupEditFormWidth { get; set; } = 500; }

    public partial class GridViewAppearances
    {
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
    }

    public partial class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, AppearanceObject appearance) { RowHandle = rowHandle; Column = column; Appearance = appearance; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public AppearanceObject Appearance { get; }
        public object CellValue { get; internal set; }
    }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);
    public partial class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);
    public partial class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }
    public delegate void CustomRowCellEditEventHandler(object sender, CustomRowCellEditEventArgs e);
    /// <summary>A column header being drawn: DefaultDraw draws it as the grid would; Handled keeps the grid from drawing it.</summary>
    public partial class ColumnHeaderCustomDrawEventArgs : EventArgs
    {
        internal Action DefaultDrawAction;
        public ColumnHeaderCustomDrawEventArgs(Graphics graphics, Rectangle bounds, GridColumn column) { Graphics = graphics; Bounds = bounds; Column = column; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public GridColumn Column { get; }
        public bool Handled { get; set; }
        public void DefaultDraw() => DefaultDrawAction?.Invoke();
    }
    public delegate void ColumnHeaderCustomDrawEventHandler(object sender, ColumnHeaderCustomDrawEventArgs e);
    public partial class ObjectPainter { public void DrawObject(object info) { } }
    public partial class RowIndicatorCustomDrawEventArgs : EventArgs
    {
        public RowIndicatorCustomDrawEventArgs(GraphicsCache cache, int rowHandle, IndicatorObjectInfoArgs info) { Cache = cache; RowHandle = rowHandle; Info = info; }
        public GraphicsCache Cache { get; }
        public int RowHandle { get; }
        public IndicatorObjectInfoArgs Info { get; }
        public Rectangle Bounds => Info.Bounds;
        /// <summary>
        /// DrawObject draws nothing in this stub, while in DevExpress e.Painter.DrawObject(e.Info)
        /// draws the default row indicator.
        /// </summary>
        public ObjectPainter Painter { get; } = new ObjectPainter();
        public bool Handled { get; set; }
    }
    public delegate void RowIndicatorCustomDrawEventHandler(object sender, RowIndicatorCustomDrawEventArgs e);

    /// <summary>The rows a grid shows: items of the data source, with the source's columns as properties.</summary>
    internal sealed class RowList : BindingList<object>, ITypedList
    {
        readonly IList source;
        public RowList(IList source, List<object> rows, bool allowNew) : base(rows)
        {
            this.source = source;
            AllowNew = allowNew && source is DataView;
            AllowRemove = true;
        }
        protected override object AddNewCore() { var r = ((DataView)source).AddNew(); Add(r); return r; }
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors) => ListBindingHelper.GetListItemProperties(source);
        public string GetListName(PropertyDescriptor[] listAccessors) => "";
    }

    /// <summary>A cell of a colour editor's column: a swatch of the colour before its text; a name or #AARRGGBB typed in it
    /// is taken back as the colour (its integer when the column holds integers).</summary>
    internal sealed class ColorCell : DataGridViewTextBoxCell
    {
        const int Swatch = 22;
        protected override void Paint(Graphics g, Rectangle clip, Rectangle bounds, int row, DataGridViewElementStates state, object value, object text,
            string error, DataGridViewCellStyle style, DataGridViewAdvancedBorderStyle border, DataGridViewPaintParts parts)
        {
            var color = RepositoryItemColorEdit.ToColor(value);
            bool draw = !color.IsEmpty && (parts & DataGridViewPaintParts.ContentForeground) != 0;
            base.Paint(g, clip, bounds, row, state, value, text, error, style, border, draw ? parts & ~DataGridViewPaintParts.ContentForeground : parts);
            if (!draw) return;
            var box = new Rectangle(bounds.X + 4, bounds.Y + (bounds.Height - 12) / 2, 14, 12);
            using (var b = new SolidBrush(color)) g.FillRectangle(b, box);
            g.DrawRectangle(Pens.DimGray, box);
            var fore = (state & DataGridViewElementStates.Selected) != 0 ? style.SelectionForeColor : style.ForeColor;
            TextRenderer.DrawText(g, Convert.ToString(text), style.Font, new Rectangle(bounds.X + Swatch, bounds.Y, bounds.Width - Swatch - 2, bounds.Height - 1), fore,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
        protected override Size GetPreferredSize(Graphics g, DataGridViewCellStyle style, int row, Size constraint)
        {
            var size = base.GetPreferredSize(g, style, row, constraint);
            return new Size(size.Width + Swatch, size.Height);
        }
        public override object ParseFormattedValue(object text, DataGridViewCellStyle style, System.ComponentModel.TypeConverter textConverter, System.ComponentModel.TypeConverter valueConverter)
        {
            var color = RepositoryItemColorEdit.ParseColor(Convert.ToString(text));
            if (color.IsEmpty) return base.ParseFormattedValue(text, style, textConverter, valueConverter);
            return ValueType == typeof(Color) ? (object)color : color.ToArgb();
        }
    }

    /// <summary>The grid view: columns, rows by handle, focus, editing and the events the code handles.</summary>
    public partial class GridView : ColumnView
    {
        GridControl grid;
        GridColumnCollection columns;
        IList source;
        RowList rows;
        string findText = "";
        int lastFocused = GridControl.InvalidRowHandle;
        object lastRow;
        bool rebuilding, rebuildPending, mouseHandled;
        IBindingList watched;
        Panel footer;
        Label newItemRow;
        const int NewItemRowHandle = int.MinValue + 1; // the new-item row's handle while it has the focus
        bool newItemFocused;
        GridColumn newItemColumn;
        int bandHeight, headersWithBand; // what the new-item row adds to the column headers' height, and that height
        public GridView() { columns = new GridColumnCollection(this); SortInfo.View = this; }
        public override GridColumnCollection Columns => columns;
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridOptionsEditForm OptionsEditForm { get; } = new GridOptionsEditForm();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public GridColumnSortInfoCollection SortInfo { get; } = new GridColumnSortInfoCollection();
        public string GroupFormat { get; set; } = "{0}: [#image]{1} {2}";
        public string PreviewFieldName { get; set; }
        public string NewItemRowText { get; set; }
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        /// <summary>
        /// Only stored: this grid shows no detail views, so the height is never used.
        /// </summary>
        public int DetailHeight { get; set; } = 350;
        public int ColumnPanelRowHeight { get; set; } = -1;
        int groupCount;
        /// <summary>Setting it groups by the first sorted columns (SortInfo), as the designers do.</summary>
        public int GroupCount { get => columns.Cast<GridColumn>().Count(c => c.GroupIndex >= 0); set { groupCount = value; ApplyGroupCount(); } }
        internal void ApplyGroupCount() { for (int i = 0; i < SortInfo.Count; i++) if (SortInfo[i].Column != null && groupCount > 0) SortInfo[i].Column.GroupIndex = i < groupCount ? i : -1; }

        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CancelEventHandler ShowingEditor;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowStyleEventHandler RowStyle;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event ColumnHeaderCustomDrawEventHandler CustomDrawColumnHeader;
        public event RowIndicatorCustomDrawEventHandler CustomDrawRowIndicator;
        public event CustomRowCellEditEventHandler CustomRowCellEdit;
        public event RowFilterEventHandler CustomRowFilter;
        public event CustomSummaryEventHandler CustomSummaryCalculate;
        public event EventHandler RowCountChanged;
        public event EventHandler DataSourceChanged;
        public event EventHandler ColumnFilterChanged;
        public event EventHandler DoubleClick;
        public event MouseEventHandler MouseDown;

        internal void RaiseDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);
        internal static string SplitCamel(string s) => string.IsNullOrEmpty(s) ? "" : System.Text.RegularExpressions.Regex.Replace(s, "(?<=[a-z0-9])(?=[A-Z])", " ");

        /// <summary>Hooks the grid's events; the view is then the grid's MainView.</summary>
        void Attach(GridControl g)
        {
            if (grid == g) return;
            Detach();
            grid = g;
            g.CurrentCellChanged += OnCurrentCellChanged;
            g.CellValueChanged += OnCellValueChanged;
            g.CellBeginEdit += OnCellBeginEdit;
            g.CurrentCellDirtyStateChanged += OnDirtyStateChanged;
            g.CellContentClick += OnDirtyStateChanged;
            g.CellFormatting += OnCellFormatting;
            g.CellValueNeeded += OnCellValueNeeded;
            g.CellPainting += OnCellPainting;
            g.RowPostPaint += OnRowPostPaint;
            g.CellClick += OnCellClick;
            g.ColumnHeaderMouseClick += OnHeaderClick;
            g.DoubleClick += OnDoubleClick;
            g.MouseDown += OnMouseDown;
            g.EditingControlShowing += OnEditingControlShowing;
            g.Layout += OnGridLayout;
            g.Resize += OnGridLayout;
            g.Scroll += OnGridLayout;
            g.ColumnWidthChanged += OnColumnWidthChanged;
        }
        internal void Detach()
        {
            var g = grid;
            if (g == null) return;
            g.CurrentCellChanged -= OnCurrentCellChanged;
            g.CellValueChanged -= OnCellValueChanged;
            g.CellBeginEdit -= OnCellBeginEdit;
            g.CurrentCellDirtyStateChanged -= OnDirtyStateChanged;
            g.CellContentClick -= OnDirtyStateChanged;
            g.CellFormatting -= OnCellFormatting;
            g.CellValueNeeded -= OnCellValueNeeded;
            g.CellPainting -= OnCellPainting;
            g.RowPostPaint -= OnRowPostPaint;
            g.CellClick -= OnCellClick;
            g.ColumnHeaderMouseClick -= OnHeaderClick;
            g.DoubleClick -= OnDoubleClick;
            g.MouseDown -= OnMouseDown;
            g.EditingControlShowing -= OnEditingControlShowing;
            g.Layout -= OnGridLayout;
            g.Resize -= OnGridLayout;
            g.Scroll -= OnGridLayout;
            g.ColumnWidthChanged -= OnColumnWidthChanged;
            if (footer != null) { g.Controls.Remove(footer); footer = null; }
            if (newItemRow != null) { g.Controls.Remove(newItemRow); newItemRow = null; }
            Unwatch();
            g.BaseDataSource = null;
            g.Columns.Clear();
            grid = null;
        }
        void Unwatch() { if (watched != null) watched.ListChanged -= OnSourceListChanged; watched = null; }
        void OnSourceListChanged(object sender, ListChangedEventArgs e)
        {
            if (rebuilding || e.ListChangedType == ListChangedType.ItemChanged) { if (!rebuilding) grid?.Invalidate(); return; }
            RebuildSoon();
        }
        /// <summary>Rebuilds once the current message is handled (data changed or sort set).</summary>
        internal void RebuildSoon()
        {
            if (grid == null || rebuildPending) return;
            if (!grid.IsHandleCreated) { Rebuild(); return; }
            rebuildPending = true;
            grid.BeginInvoke(new Action(() => { rebuildPending = false; if (grid != null && grid.IsCurrentCellInEditMode) RebuildSoon(); else Rebuild(); }));
        }
        internal void LayoutChangedSoon() { if (grid != null && !IsLoading) RebuildSoon(); }

        /// <summary>Builds the grid's columns from the view's columns and binds the shown rows.</summary>
        internal void Rebuild()
        {
            var g = GridControl;
            if (g == null || IsLoading || updateCount > 0) return;
            if (grid != g) Attach(g);
            if (g.MainView != this) return;
            rebuilding = true;
            int prevCount = RowCount;
            var prevRow = GetRow(FocusedRowHandle);
            try
            {
                Unwatch();
                var ds = g.DataSource;
                source = ds == null ? null : ListBindingHelper.GetList(ds, g.DataMember) as IList;
                if (source is IBindingList bl) { watched = bl; bl.ListChanged += OnSourceListChanged; }
                if (source != null && columns.Count == 0 && OptionsBehavior.AutoPopulateColumns) PopulateColumns();
                g.BaseDataSource = null;
                g.Columns.Clear();
                g.RowHeadersVisible = OptionsView.ShowIndicator;
                g.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
                g.MultiSelect = OptionsSelection.MultiSelect;
                g.AllowUserToDeleteRows = false;
                g.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
                g.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
                g.AutoSizeRowsMode = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.AllCells : DataGridViewAutoSizeRowsMode.None;
                if (RowHeight > 0) g.RowTemplate.Height = RowHeight;
                if (Appearance.HeaderPanel.Options.UseFont) g.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font;
                if (Appearance.HeaderPanel.Options.UseTextOptions)
                    g.ColumnHeadersDefaultCellStyle.Alignment = (DataGridViewContentAlignment)AppearanceObject.ToContentAlignment(Appearance.HeaderPanel.TextOptions.HAlignment, Appearance.HeaderPanel.TextOptions.VAlignment);
                if (ColumnPanelRowHeight > 0) { g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; g.ColumnHeadersHeight = ColumnPanelRowHeight; }
                var fields = source == null ? null : ListBindingHelper.GetListItemProperties(source);
                foreach (var c in VisibleColumns()) g.Columns.Add(MakeColumn(c, fields?.Find(c.FieldName, true)?.PropertyType));
                if (source != null)
                {
                    bool allowNew = OptionsView.NewItemRowPosition != NewItemRowPosition.None && OptionsBehavior.AllowAddRows != DefaultBoolean.False && OptionsBehavior.Editable;
                    rows = new RowList(source, ShownItems(), allowNew);
                    g.AllowUserToAddRows = rows.AllowNew && OptionsView.NewItemRowPosition != NewItemRowPosition.Top;
                    g.BaseDataSource = rows;
                }
                else { rows = null; g.AllowUserToAddRows = false; }
                ShowNewItemRow(rows != null && rows.AllowNew && OptionsView.NewItemRowPosition == NewItemRowPosition.Top);
                UpdateFooter();
            }
            finally { rebuilding = false; }
            // Focus stays on its row wherever the row now stands; a row the filter hides hands focus to the first row shown.
            int keep = FindRow(prevRow);
            if (keep < 0 && prevRow != null && RowCount > 0) keep = 0;
            if (keep >= 0) FocusedRowHandle = keep;
            else if (GroupCount > 0) try { g.CurrentCell = null; } catch (InvalidOperationException) { } // a grouped view starts on its top group row, no data row
            if (RowCount != prevCount) RowCountChanged?.Invoke(this, EventArgs.Empty);
            NoteFocus();
        }
        /// <summary>Raises FocusedRowChanged when the focused row (not only its handle) has changed.</summary>
        void NoteFocus()
        {
            int now = FocusedRowHandle;
            var row = GetRow(now);
            row = (row as DataRowView)?.Row ?? row;
            if (now == lastFocused && Equals(row, lastRow)) return;
            lastFocused = now; lastRow = row;
            // Raised with empty args, whereas DevExpress's FocusedRowChangedEventArgs also carries
            // the previous and the new focused row handles.
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs());
        }
        List<GridColumn> VisibleColumns() => columns.Cast<GridColumn>().Where(c => c.Visible && (c.GroupIndex < 0 || OptionsView.ShowGroupedColumns)).OrderBy(c => c.VisibleIndex).ToList();
        /// <summary>The grid column for a view column over a field of this type (null when the source has no such field).</summary>
        DataGridViewColumn MakeColumn(GridColumn c, Type type)
        {
            DataGridViewColumn col;
            var item = c.ColumnEdit;
            if (item is RepositoryItemCheckEdit || item == null && (type == typeof(bool) || type == typeof(bool?))) col = new DataGridViewCheckBoxColumn();
            else if (item is RepositoryItemLookUpEditBase lu)
            {
                var combo = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
                if (lu.DataSource != null && !string.IsNullOrEmpty(lu.ValueMember)) { combo.DataSource = lu.Rows(); combo.DisplayMember = lu.DisplayMember; combo.ValueMember = lu.ValueMember; }
                col = combo;
            }
            else if (item is RepositoryItemComboBox cb)
            {
                var combo = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
                foreach (var i in cb.Items) combo.Items.Add(Convert.ToString(i));
                col = combo;
            }
            else if (item is RepositoryItemColorEdit) col = new DataGridViewTextBoxColumn { CellTemplate = new ColorCell() };
            else if (item is RepositoryItemPictureEdit pe) // the image, sized as the picture editor sizes it
                col = new DataGridViewImageColumn { ImageLayout = pe.SizeMode == XtraEditors.Controls.PictureSizeMode.Clip ? DataGridViewImageCellLayout.Normal
                    : pe.SizeMode == XtraEditors.Controls.PictureSizeMode.Stretch ? DataGridViewImageCellLayout.Stretch : DataGridViewImageCellLayout.Zoom };
            else col = new DataGridViewTextBoxColumn();
            col.DataPropertyName = c.FieldName;
            col.Name = string.IsNullOrEmpty(c.Name) ? c.FieldName : c.Name;
            col.HeaderText = c.OptionsColumn.ShowCaption ? c.GetCaption() : "";
            col.Tag = c;
            col.Width = Math.Max(c.Width, c.MinWidth);
            col.MinimumWidth = Math.Max(2, c.MinWidth);
            if (c.OptionsColumn.FixedWidth) { col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None; col.Resizable = DataGridViewTriState.False; }
            if (c == AutoFillColumn) col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            col.ReadOnly = !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly || (item?.ReadOnly ?? false);
            col.SortMode = DataGridViewColumnSortMode.Programmatic;
            if (c.SortOrder != ColumnSortOrder.None) col.HeaderCell.SortGlyphDirection = c.SortOrder == ColumnSortOrder.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            var h = c.AppearanceCell.TextOptions.HAlignment;
            if (h != HorzAlignment.Default) col.DefaultCellStyle.Alignment = (DataGridViewContentAlignment)AppearanceObject.ToContentAlignment(h, VertAlignment.Center);
            if (c.AppearanceCell.TextOptions.WordWrap == WordWrap.Wrap) col.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            if (c.AppearanceCell.Options.UseFont) col.DefaultCellStyle.Font = c.AppearanceCell.Font;
            if (!c.AppearanceCell.BackColor.IsEmpty) col.DefaultCellStyle.BackColor = c.AppearanceCell.BackColor;
            if (!c.AppearanceCell.ForeColor.IsEmpty) col.DefaultCellStyle.ForeColor = c.AppearanceCell.ForeColor;
            return col;
        }
        /// <summary>The data-source items shown: sorted by the grouped, then sorted columns, and filtered.</summary>
        List<object> ShownItems()
        {
            IEnumerable<object> items = source.Cast<object>();
            var order = columns.Cast<GridColumn>().Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex)
                .Concat(columns.Cast<GridColumn>().Where(c => c.GroupIndex < 0 && c.SortOrder != ColumnSortOrder.None).OrderBy(c => c.SortIndex)).ToList();
            IOrderedEnumerable<object> sorted = null;
            foreach (var c in order)
            {
                Func<object, object> key = r => Key(RepositoryItemLookUpEditBase.Field(r, c.FieldName));
                bool desc = c.SortOrder == ColumnSortOrder.Descending;
                sorted = sorted == null ? (desc ? items.OrderByDescending(key, KeyComparer.Instance) : items.OrderBy(key, KeyComparer.Instance))
                                        : (desc ? sorted.ThenByDescending(key, KeyComparer.Instance) : sorted.ThenBy(key, KeyComparer.Instance));
            }
            if (sorted != null) items = sorted;
            var list = new List<object>();
            // The list-source index is only handed to CustomRowFilter, and the find text is matched in the visible columns.
            Dictionary<object, int> sourceIndex = null;
            if (CustomRowFilter != null) { sourceIndex = new Dictionary<object, int>(); for (int i = 0; i < source.Count; i++) sourceIndex[source[i]] = i; }
            var searched = findText.Length > 0 ? VisibleColumns() : null;
            foreach (var r in items)
            {
                if (r is DataRowView rv && rv.Row.RowState == DataRowState.Deleted) continue;
                if (sourceIndex != null)
                {
                    var e = new RowFilterEventArgs(sourceIndex.TryGetValue(r, out var k) ? k : -1, true);
                    CustomRowFilter?.Invoke(this, e);
                    if (e.Handled && !e.Visible) continue;
                }
                if (searched != null && !searched.Any(c => Convert.ToString(RepositoryItemLookUpEditBase.Field(r, c.FieldName)).IndexOf(findText, StringComparison.CurrentCultureIgnoreCase) >= 0)) continue;
                list.Add(r);
            }
            return list;
        }
        static object Key(object v) => v is DBNull ? null : v;
        sealed class KeyComparer : IComparer<object>
        {
            public static readonly KeyComparer Instance = new KeyComparer();
            public int Compare(object a, object b)
            {
                if (a == null) return b == null ? 0 : -1;
                if (b == null) return 1;
                if (a.GetType() == b.GetType() && a is IComparable ca) return ca.CompareTo(b);
                return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture);
            }
        }

        // --- rows by handle -------------------------------------------------------------------------------------------
        public int RowCount => rows?.Count ?? 0;
        public bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount;
        /// <summary>
        /// Always false: grouping in this stub only orders the rows by the grouped columns and
        /// makes no group rows, unlike DevExpress, where group rows have their own negative
        /// handles.
        /// </summary>
        public bool IsGroupRow(int rowHandle) => false;
        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? rows[rowHandle] : null;
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row ?? GetRow(rowHandle) as DataRow;
        internal int FindRow(object row)
        {
            if (rows == null || row == null) return GridControl.InvalidRowHandle;
            for (int i = 0; i < rows.Count; i++)
                if (Equals(rows[i], row) || rows[i] is DataRowView v && (row is DataRowView w && v.Row == w.Row || v.Row == row as DataRow)) return i;
            return GridControl.InvalidRowHandle;
        }
        public object GetListSourceRowCellValue(int listSourceRow, string fieldName) =>
            source != null && listSourceRow >= 0 && listSourceRow < source.Count ? RepositoryItemLookUpEditBase.Field(source[listSourceRow], fieldName) : null;
        public object GetRowCellValue(int rowHandle, string fieldName) => RepositoryItemLookUpEditBase.Field(GetRow(rowHandle), fieldName);
        public object GetRowCellValue(int rowHandle, GridColumn column) => IsUnbound(column) ? GetUnboundValue(rowHandle, column) : GetRowCellValue(rowHandle, column?.FieldName);
        /// <summary>Writes a cell of the row's data item and raises CellValueChanged.</summary>
        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            var row = GetRow(rowHandle);
            if (row == null) return;
            if (row is DataRowView rv) rv[fieldName] = value ?? DBNull.Value;
            else TypeDescriptor.GetProperties(row).Find(fieldName, true)?.SetValue(row, value);
            grid?.InvalidateRow(rowHandle);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, columns.ColumnByFieldName(fieldName)));
        }
        /// <summary>The handle of the first row whose field equals the value.</summary>
        public int LocateByValue(string fieldName, object value, params object[] args)
        {
            // The args are ignored; in DevExpress they are callbacks used when the data source
            // loads rows asynchronously.
            for (int i = 0; i < RowCount; i++) if (RepositoryItemLookUpEditBase.SameValue(GetRowCellValue(i, fieldName), value)) return i;
            return GridControl.InvalidRowHandle;
        }

        // --- focus and selection --------------------------------------------------------------------------------------
        public int FocusedRowHandle
        {
            get => newItemFocused ? NewItemRowHandle : grid?.CurrentCell != null && grid.CurrentCell.RowIndex < RowCount ? grid.CurrentCell.RowIndex : GridControl.InvalidRowHandle;
            set
            {
                if (grid == null || !IsValidRowHandle(value) || grid.Columns.Count == 0) return;
                var col = grid.CurrentCell?.ColumnIndex ?? -1;
                if (col < 0 || !grid.Columns[col].Visible) col = grid.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Visible)?.Index ?? -1;
                if (col < 0) return;
                try { grid.CurrentCell = grid.Rows[value].Cells[col]; } catch (InvalidOperationException) { }
            }
        }
        public GridColumn FocusedColumn => newItemFocused ? newItemColumn : grid?.CurrentCell?.OwningColumn?.Tag as GridColumn;
        public void MakeRowVisible(int rowHandle) { if (IsValidRowHandle(rowHandle) && grid.Rows[rowHandle].Visible) try { grid.FirstDisplayedScrollingRowIndex = rowHandle; } catch (InvalidOperationException) { } }
        public int[] GetSelectedRows()
        {
            if (grid == null) return new int[0];
            var set = new SortedSet<int>(grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index));
            foreach (DataGridViewCell c in grid.SelectedCells) set.Add(c.RowIndex);
            if (set.Count == 0 && FocusedRowHandle >= 0) set.Add(FocusedRowHandle);
            return set.Where(IsValidRowHandle).ToArray();
        }

        // --- editing --------------------------------------------------------------------------------------------------
        /// <summary>Saves the open editor's value to the row, which raises CellValueChanged; the editor stays open.</summary>
        public bool PostEditor()
        {
            if (grid == null || !grid.IsCurrentCellInEditMode) return true;
            return grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }
        public void CloseEditor() { if (grid != null && grid.IsCurrentCellInEditMode) { PostEditor(); grid.EndEdit(); } }
        public bool UpdateCurrentRow()
        {
            CloseEditor();
            if (grid?.BaseDataSource != null) grid.BindingContext?[grid.BaseDataSource]?.EndCurrentEdit();
            return true;
        }
        /// <summary>Deletes the row's data item (a table row is marked deleted).</summary>
        public void DeleteRow(int rowHandle)
        {
            var r = GetRow(rowHandle);
            if (r == null) return;
            rebuilding = true;
            try
            {
                if (r is DataRowView rv) rv.Row.Delete(); else if (source != null && !source.IsFixedSize) source.Remove(r);
                rows.RemoveAt(rowHandle);
            }
            finally { rebuilding = false; }
            RowCountChanged?.Invoke(this, EventArgs.Empty);
        }

        // --- columns, groups, filters, data ---------------------------------------------------------------------------
        /// <summary>Makes one visible column for each field of the data source.</summary>
        public void PopulateColumns()
        {
            if (source == null && GridControl?.DataSource != null) source = ListBindingHelper.GetList(GridControl.DataSource, GridControl.DataMember) as IList;
            if (source == null) return;
            var wasLoading = IsLoading; IsLoading = true;
            columns.Clear();
            int i = 0;
            foreach (PropertyDescriptor p in ListBindingHelper.GetListItemProperties(source))
                columns.Add(new GridColumn { FieldName = p.Name, Name = "col" + p.Name, Caption = SplitCamel(p.Name), VisibleIndex = i++ });
            IsLoading = wasLoading;
            if (!rebuilding) LayoutChangedSoon(); // the grid shows the new columns
        }
        public void PopulateColumns(object dataSource) { if (GridControl != null) GridControl.DataSource = dataSource; PopulateColumns(); }
        /// <summary>Fits the view's columns to their texts (the grid is rebuilt first, so that it shows the columns the view
        /// has now); the columns keep those widths when the grid is rebuilt again.</summary>
        public void BestFitColumns()
        {
            if (grid == null || OptionsView.ColumnAutoWidth) return;
            Rebuild();
            grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);
        }
        /// <summary>
        /// The fast flag is ignored: both overloads fit the displayed cells the same way.
        /// </summary>
        public void BestFitColumns(bool fast) => BestFitColumns();
        public void RefreshData() => Rebuild();
        /// <summary>
        /// Empty: there are no group rows to expand, unlike DevExpress, which expands every group
        /// row.
        /// </summary>
        public void ExpandAllGroups() { }
        /// <summary>Shows only the rows that have the text in a visible column.</summary>
        public void ApplyFindFilter(string text) { findText = text ?? ""; Rebuild(); ColumnFilterChanged?.Invoke(this, EventArgs.Empty); }
        public void ClearFindFilter() => ApplyFindFilter("");
        /// <summary>
        /// Only a wait cursor is shown, where DevExpress draws a loading panel over the view until
        /// HideLoadingPanel.
        /// </summary>
        public void ShowLoadingPanel() { if (grid != null) grid.UseWaitCursor = true; }
        public void HideLoadingPanel() { if (grid != null) grid.UseWaitCursor = false; }
        public void UpdateTotalSummary() => UpdateFooter();

        /// <summary>Hit test at a point of the grid.</summary>
        public GridHitInfo CalcHitInfo(Point pt)
        {
            var info = new GridHitInfo { HitPoint = pt, View = this };
            if (grid == null) return info;
            var h = grid.HitTest(pt.X, pt.Y);
            switch (h.Type)
            {
                case DataGridViewHitTestType.Cell:
                    info.HitTest = GridHitTest.RowCell; info.RowHandle = h.RowIndex; info.Column = grid.Columns[h.ColumnIndex].Tag as GridColumn; break;
                case DataGridViewHitTestType.RowHeader:
                    info.HitTest = GridHitTest.RowIndicator; info.RowHandle = h.RowIndex; break;
                case DataGridViewHitTestType.ColumnHeader:
                    info.HitTest = GridHitTest.Column; info.Column = grid.Columns[h.ColumnIndex].Tag as GridColumn; break;
                case DataGridViewHitTestType.TopLeftHeader:
                    info.HitTest = GridHitTest.ColumnPanel; break;
                case DataGridViewHitTestType.HorizontalScrollBar: info.HitTest = GridHitTest.HScrollBar; break;
                case DataGridViewHitTestType.VerticalScrollBar: info.HitTest = GridHitTest.VScrollBar; break;
                default: info.HitTest = grid.ClientRectangle.Contains(pt) ? GridHitTest.EmptyRow : GridHitTest.None; break;
            }
            if (info.RowHandle >= RowCount) { info.HitTest = GridHitTest.EmptyRow; info.RowHandle = GridControl.InvalidRowHandle; }
            return info;
        }

        string DisplayText(GridColumn column, object value, int rowHandle)
        {
            if (column == null) return Convert.ToString(value);
            var item = CellItem(rowHandle, column);
            return item != null ? item.GetDisplayText(value) : column.DisplayFormat.GetDisplayText(value);
        }
        /// <summary>The editor settings of a cell: the column's, or the one CustomRowCellEdit picks for the row.</summary>
        RepositoryItem CellItem(int rowHandle, GridColumn column)
        {
            var item = column.ColumnEdit;
            if (CustomRowCellEdit != null && IsValidRowHandle(rowHandle))
            {
                var e = new CustomRowCellEditEventArgs(rowHandle, column, item);
                CustomRowCellEdit(this, e);
                item = e.RepositoryItem;
            }
            return item;
        }

        // --- grid events to view events -------------------------------------------------------------------------------
        GridColumn ColumnAt(int index) => index >= 0 && grid != null && index < grid.Columns.Count ? grid.Columns[index].Tag as GridColumn : null;
        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (rebuilding) return;
            if (grid.CurrentCell != null) newItemFocused = false;
            NoteFocus();
        }
        void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (rebuilding || e.RowIndex < 0 || e.RowIndex >= RowCount) return;
            var cell = grid[e.ColumnIndex, e.RowIndex];
            if (cell == editedCell && cell.IsInEditMode) { if (Equals(cell.Value, editedValue)) return; editedValue = cell.Value; }
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex, ColumnAt(e.ColumnIndex)));
            if (OptionsView.ShowFooter) UpdateFooter();
        }
        DataGridViewCell editedCell; object editedValue; // the cell in edit and its value last reported: Mono's grid reports each commit (PostEditor, then leaving the cell)
        void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var c = new CancelEventArgs();
            ShowingEditor?.Invoke(this, c);
            if (c.Cancel) { e.Cancel = true; return; }
            editedCell = grid[e.ColumnIndex, e.RowIndex]; editedValue = editedCell.Value;
            var item = CellItem(e.RowIndex, ColumnAt(e.ColumnIndex));
            if (item is RepositoryItemButtonEdit be && !(item is RepositoryItemPopupBase))
            {
                var buttons = be.Buttons.Cast<DevExpress.XtraEditors.Controls.EditorButton>().Where(b => b.Visible).ToList();
                if (buttons.Count > 0)
                {
                    e.Cancel = true;
                    var r = grid.GetCellDisplayRectangle(grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex, false);
                    ShowCellButtons(be, buttons, new Point(r.Left, r.Bottom));
                    return;
                }
            }
        }
        /// <summary>A button editor in a cell offers its buttons as a small menu at the cell (under at).</summary>
        void ShowCellButtons(RepositoryItemButtonEdit item, List<DevExpress.XtraEditors.Controls.EditorButton> buttons, Point at)
        {
            var menu = new ContextMenuStrip();
            foreach (var b in buttons)
            {
                var text = !string.IsNullOrEmpty(b.Caption) ? b.Caption : !string.IsNullOrEmpty(b.ToolTip) ? b.ToolTip : Convert.ToString(b.Tag ?? b.Kind);
                menu.Items.Add(text, b.ImageOptions?.Image, (s, a) => item.RaiseButtonClick(item, new DevExpress.XtraEditors.Controls.ButtonPressedEventArgs(b))).Enabled = b.Enabled;
            }
            menu.Show(grid, at);
        }
        /// <summary>A ticked check box is reported at once, as the in-place check editor does (Mono's grid marks no cell
        /// dirty: its box is ticked by the content click).</summary>
        void OnDirtyStateChanged(object sender, EventArgs e)
        {
            if (grid.CurrentCell is DataGridViewCheckBoxCell box && box.IsInEditMode && !Equals(box.EditedFormattedValue, box.Value))
            {
                var item = ColumnAt(grid.CurrentCell.ColumnIndex)?.ColumnEdit as RepositoryItemCheckEdit;
                if (item != null) item.RaiseCheckedChanged(item, EventArgs.Empty); else PostEditor();
            }
        }
        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= RowCount) return;
            var column = ColumnAt(e.ColumnIndex);
            if (column == null) return;
            if (IsUnbound(column)) { e.Value = GetUnboundValue(e.RowIndex, column); e.FormattingApplied = grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn; }
            if (!(grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn || grid.Columns[e.ColumnIndex] is DataGridViewImageColumn))
            {
                e.Value = DisplayText(column, e.Value, e.RowIndex);
                e.FormattingApplied = true;
            }
            if (RowStyle != null)
            {
                var a = new AppearanceObject();
                RowStyle(this, new RowStyleEventArgs(e.RowIndex, a));
                Apply(a, e.CellStyle);
            }
            if (RowCellStyle != null)
            {
                var a = new AppearanceObject();
                RowCellStyle(this, new RowCellStyleEventArgs(e.RowIndex, column, a) { CellValue = GetRowCellValue(e.RowIndex, column) });
                Apply(a, e.CellStyle);
            }
        }
        static void Apply(AppearanceObject a, DataGridViewCellStyle style)
        {
            if (a.Options.UseFont) style.Font = a.Font;
            if (!a.ForeColor.IsEmpty) { style.ForeColor = a.ForeColor; style.SelectionForeColor = a.ForeColor; }
            if (!a.BackColor.IsEmpty) style.BackColor = a.BackColor;
        }
        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex == -1 && e.ColumnIndex >= 0 && bandHeight > 0) // a header's caption stays above the new-item row
            {
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground);
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.Value), e.CellStyle.Font, new Rectangle(e.CellBounds.X + 2, e.CellBounds.Y, e.CellBounds.Width - 4, e.CellBounds.Height - bandHeight),
                    e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                e.Handled = true;
                return;
            }
            if (CustomDrawColumnHeader != null && e.RowIndex == -1 && e.ColumnIndex >= 0)
            {
                var h = new ColumnHeaderCustomDrawEventArgs(e.Graphics, e.CellBounds, ColumnAt(e.ColumnIndex)) { DefaultDrawAction = () => e.Paint(e.ClipBounds, DataGridViewPaintParts.All) };
                CustomDrawColumnHeader(this, h);
                e.Handled = h.Handled;
                return;
            }
            if (CustomDrawCell == null || e.RowIndex < 0 || e.ColumnIndex < 0 || e.RowIndex >= RowCount) return;
            var column = ColumnAt(e.ColumnIndex);
            var a = new RowCellCustomDrawEventArgs(new GraphicsCache(e.Graphics), e.CellBounds, e.RowIndex, column, Convert.ToString(e.FormattedValue));
            a.DefaultDrawAction = () => e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
            e.PaintBackground(e.ClipBounds, (e.State & DataGridViewElementStates.Selected) != 0);
            CustomDrawCell(this, a);
            e.Handled = a.Handled;
        }
        void OnRowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (CustomDrawRowIndicator == null || !grid.RowHeadersVisible || e.RowIndex >= RowCount) return;
            var info = new IndicatorObjectInfoArgs { Bounds = new Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height), RowHandle = e.RowIndex };
            // Raised after the grid has drawn the row, so the handler paints over the indicator
            // and its Handled changes nothing, unlike DevExpress, where Handled keeps the grid
            // from drawing the indicator itself.
            CustomDrawRowIndicator(this, new RowIndicatorCustomDrawEventArgs(new GraphicsCache(e.Graphics), e.RowIndex, info));
        }
        void OnCellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var item = CellItem(e.RowIndex, ColumnAt(e.ColumnIndex));
            if (item is RepositoryItemButtonEdit && !(item is RepositoryItemPopupBase) && !grid.Columns[e.ColumnIndex].ReadOnly && !grid.ReadOnly) grid.BeginEdit(false);
        }
        /// <summary>A header click sorts by that column (ascending, descending, none), as the grid does.</summary>
        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (e.Button != MouseButtons.Left || c == null || mouseHandled || !OptionsCustomization.AllowSort || c.OptionsColumn.AllowSort == DefaultBoolean.False) return;
            bool keep = (Control.ModifierKeys & Keys.Shift) != 0;
            if (!keep) foreach (GridColumn o in columns) if (o != c && o.GroupIndex < 0) o.SortOrder = ColumnSortOrder.None;
            c.SortOrder = c.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
            c.SortIndex = columns.Cast<GridColumn>().Max(x => x.SortIndex) + 1;
            Rebuild();
        }
        void OnDoubleClick(object sender, EventArgs e) => DoubleClick?.Invoke(this, DXMouseEventArgs.GetMouseArgs(grid, e));
        /// <summary>A mouse-down the handler marks Handled is not the grid's: its header click does not sort.</summary>
        void OnMouseDown(object sender, MouseEventArgs e)
        {
            var a = DXMouseEventArgs.GetMouseArgs(e);
            MouseDown?.Invoke(this, a);
            mouseHandled = a.Handled;
        }
        void OnEditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            var item = ColumnAt(grid.CurrentCell.ColumnIndex)?.ColumnEdit as RepositoryItemTextEdit;
            if (e.Control is TextBox t) t.MaxLength = item != null && item.MaxLength > 0 ? item.MaxLength : 32767;
        }

        // --- footer summaries -----------------------------------------------------------------------------------------
        /// <summary>Computes the columns' summaries over the shown rows and shows each under its column in a footer row
        /// at the grid's bottom.</summary>
        void UpdateFooter()
        {
            if (grid == null) return;
            var footerTexts = new Dictionary<GridColumn, string>();
            if (OptionsView.ShowFooter)
                foreach (var c in VisibleColumns())
                    foreach (GridSummaryItem s in c.Summary)
                    {
                        s.SummaryValue = Summarize(s, c);
                        if (s.SummaryType != SummaryItemType.None) footerTexts[c] = (footerTexts.TryGetValue(c, out var t) ? t + "  " : "") + s.GetDisplayText(s.SummaryValue);
                    }
            if (footerTexts.Count == 0) { if (footer != null) footer.Visible = false; return; }
            if (footer == null) { footer = new Panel { BackColor = SystemColors.Control, BorderStyle = BorderStyle.FixedSingle }; grid.Controls.Add(footer); }
            while (footer.Controls.Count > 0) footer.Controls[0].Dispose();
            foreach (DataGridViewColumn col in grid.Columns)
                if (col.Tag is GridColumn c && footerTexts.TryGetValue(c, out var text))
                    footer.Controls.Add(new Label { Text = text, Tag = c, Font = grid.Font, AutoEllipsis = true,
                        TextAlign = col.DefaultCellStyle.Alignment == DataGridViewContentAlignment.NotSet ? ContentAlignment.MiddleLeft : (ContentAlignment)col.DefaultCellStyle.Alignment });
            footer.Visible = true;
            PlaceBands();
        }

        // --- new-item row ---------------------------------------------------------------------------------------------
        /// <summary>The new-item row at the top: a row under the column headers (which grow by its height) with the view's
        /// NewItemRowText.</summary>
        void ShowNewItemRow(bool show)
        {
            if (!show) newItemFocused = false;
            if (show && newItemRow == null)
            {
                newItemRow = new Label { BackColor = SystemColors.Window, ForeColor = SystemColors.GrayText, TextAlign = ContentAlignment.MiddleCenter };
                newItemRow.MouseClick += OnNewItemRowClick;
                grid.Controls.Add(newItemRow);
            }
            int plain = grid.ColumnHeadersHeight == headersWithBand ? headersWithBand - bandHeight : grid.ColumnHeadersHeight;
            bandHeight = show ? grid.RowTemplate.Height : 0;
            grid.ColumnHeadersHeight = headersWithBand = plain + bandHeight;
            if (newItemRow == null) return;
            newItemRow.Text = NewItemRowText;
            newItemRow.Font = grid.Font;
            newItemRow.Visible = show;
            PlaceBands();
        }
        /// <summary>A click on the new-item row focuses it in the column under the mouse; a button editor there offers its
        /// buttons, as in a cell.</summary>
        void OnNewItemRowClick(object sender, MouseEventArgs e)
        {
            var at = new Point(e.X + newItemRow.Left, e.Y + newItemRow.Top);
            var column = ColumnAt(grid.HitTest(at.X, 1).ColumnIndex);
            try { grid.CurrentCell = null; } catch (InvalidOperationException) { }
            newItemFocused = true; newItemColumn = column;
            NoteFocus();
            if (column == null || grid.ReadOnly || !column.OptionsColumn.AllowEdit) return;
            var item = CellItem(NewItemRowHandle, column) as RepositoryItemButtonEdit;
            var buttons = item == null || item is RepositoryItemPopupBase ? null : item.Buttons.Cast<DevExpress.XtraEditors.Controls.EditorButton>().Where(b => b.Visible).ToList();
            if (buttons?.Count > 0) ShowCellButtons(item, buttons, new Point(at.X, newItemRow.Bottom));
        }
        /// <summary>The grid laid out, resized or scrolled: its bands follow.</summary>
        void OnGridLayout(object sender, EventArgs e) => PlaceBands();
        /// <summary>A column's new width (its edge dragged, a best fit) is the view's column's, so that the grid keeps it when
        /// it is rebuilt.</summary>
        void OnColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (!rebuilding && !OptionsView.ColumnAutoWidth && e.Column.Tag is GridColumn c)
            {
                var wasLoading = IsLoading; IsLoading = true;
                c.Width = e.Column.Width;
                IsLoading = wasLoading;
            }
            PlaceBands();
        }
        /// <summary>The new-item row goes under the column headers, the footer at the bottom above the scroll bar with each
        /// summary under its column.</summary>
        void PlaceBands()
        {
            var area = grid.ClientRectangle;
            foreach (var bar in grid.Controls.OfType<ScrollBar>().Where(b => b.Visible)) if (bar is HScrollBar) area.Height -= bar.Height; else area.Width -= bar.Width;
            int h = grid.RowTemplate.Height;
            if (footer != null)
            {
                footer.Bounds = new Rectangle(area.Left, area.Bottom - h, area.Width, h);
                foreach (Label cell in footer.Controls)
                {
                    var col = grid.Columns.Cast<DataGridViewColumn>().FirstOrDefault(x => x.Tag == cell.Tag); // none while the columns are rebuilt
                    var r = col == null ? Rectangle.Empty : grid.GetColumnDisplayRectangle(col.Index, false);
                    cell.Bounds = new Rectangle(r.Left - area.Left, 0, r.Width - 4, footer.ClientSize.Height);
                }
            }
            if (newItemRow != null) newItemRow.Bounds = new Rectangle(area.Left, grid.ColumnHeadersHeight - bandHeight, area.Width, bandHeight);
        }
        object Summarize(GridSummaryItem s, GridColumn c)
        {
            var field = string.IsNullOrEmpty(s.FieldName) ? c.FieldName : s.FieldName;
            var values = Enumerable.Range(0, RowCount).Select(h => GetRowCellValue(h, field)).Where(v => v != null && !(v is DBNull)).ToList();
            decimal Num(object v) { try { return Convert.ToDecimal(v); } catch (Exception) { return 0m; } }
            switch (s.SummaryType)
            {
                case SummaryItemType.Count: return RowCount;
                case SummaryItemType.Sum: return values.Sum(Num);
                case SummaryItemType.Average: return values.Count == 0 ? (object)0m : values.Average(Num);
                // Min and Max go through decimal, so a date or text value counts as 0, where
                // DevExpress compares the values themselves, dates and strings included.
                case SummaryItemType.Min: return values.Count == 0 ? null : values.Min(Num);
                case SummaryItemType.Max: return values.Count == 0 ? null : values.Max(Num);
                case SummaryItemType.Custom:
                    var e = new CustomSummaryEventArgs { Item = s, SummaryProcess = CustomSummaryProcess.Start };
                    CustomSummaryCalculate?.Invoke(this, e);
                    for (int h = 0; h < RowCount; h++)
                    {
                        e.SummaryProcess = CustomSummaryProcess.Calculate; e.RowHandle = h; e.Row = GetRow(h); e.FieldValue = GetRowCellValue(h, field);
                        CustomSummaryCalculate?.Invoke(this, e);
                    }
                    e.SummaryProcess = CustomSummaryProcess.Finalize;
                    CustomSummaryCalculate?.Invoke(this, e);
                    return e.TotalValue;
                default: return null;
            }
        }

        internal override (List<GridColumn> columns, List<object[]> rows) ExportData()
        {
            var cols = VisibleColumns();
            var data = new List<object[]>();
            for (int h = 0; h < RowCount; h++)
                data.Add(cols.Select(c =>
                {
                    var v = GetRowCellValue(h, c);
                    bool plain = c.ColumnEdit == null && string.IsNullOrEmpty(c.DisplayFormat.FormatString);
                    return plain || v is bool ? (v is DBNull ? null : v) : DisplayText(c, v, h);
                }).ToArray());
            return (cols, data);
        }
    }
}
