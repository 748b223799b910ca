// Stand-in for DevExpress (WinForms part): DevExpress.Utils.Layout, the layout panels. TablePanel places each child in
// its cell of a grid of rows and columns (absolute, relative, auto-size and separator sizes, spans, the child's margin,
// dock and anchor inside the cell); StackPanel lines its children up in one direction. Both answer the grid or item
// layout the designers hit-test (CalculateLayout).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Layout;
using DevExpress.LookAndFeel;
using DevExpress.Utils.Layout.Designer;

namespace DevExpress.Utils.Layout
{
    /// <summary>
    /// Keeps each table-panel child's row, column and spans in a dictionary filled by the setters,
    /// and only children with an entry there are placed. Any change to a row, column or collection,
    /// and any unlock or EndInit, calls the owner's PerformLayout; locks or a pending BeginInit
    /// make the table engine skip layout. The table engine works out column widths, then row
    /// heights: Absolute and Separator entries take their value, AutoSize entries take the widest
    /// or tallest single-span child with its margin, and Relative entries split the remaining
    /// pixels by weight (or take their children's size when a preferred size is asked). It then
    /// rounds the running edges to whole pixels and builds cells. It places each child over the
    /// union of its first and last cells, with out-of-range indexes clamped to the last row or
    /// column. The stack engine gives each child its wanted length along the direction and the
    /// whole content area across it.
    /// </summary>
    public enum TablePanelEntityStyle { AutoSize, Absolute, Relative, Separator }
    public enum TablePanelSelectionKind { None, Column, Row }
    public enum StackPanelLayoutDirection { LeftToRight, RightToLeft, TopDown, BottomUp }

    public static class MathHelper
    {
        const double Epsilon = 1e-6;
        public static bool IsZero(float value) => Math.Abs(value) < Epsilon;
        public static bool IsZero(double value) => Math.Abs(value) < Epsilon;
        public static bool AreEqual(float a, float b) => IsZero(a - b);
        public static bool AreEqual(double a, double b) => IsZero(a - b);
        public static float Round(float value, int digits) => (float)Math.Round(value, digits);
    }

    public interface ITablePanelEntity
    {
        TablePanelEntityStyle Style { get; set; }
        float Value { get; set; }
        bool Visible { get; set; }
    }

    /// <summary>What follows the row or column the mouse is over on a table panel (its designer).</summary>
    public interface ITablePanelSelectionControllerOwner
    {
        TablePanel LayoutPanel { get; }
        void UpdateDesignerSelection();
    }

    public interface IXtraLayoutPanel
    {
        bool ControlsLocked { get; }
        void LockControls();
        void UnlockControls();
    }

    /// <summary>A row or column: its size style, its size (pixels, or a weight for Relative) and whether it shows.</summary>
    public abstract class TablePanelEntity : ITablePanelEntity
    {
        TablePanelEntityStyle style;
        float value;
        bool visible = true;
        internal TablePanel Owner;
        protected TablePanelEntity() : this(TablePanelEntityStyle.Relative, 1f) { }
        protected TablePanelEntity(TablePanelEntityStyle style, float value) : this(style, value, true, null) { }
        protected TablePanelEntity(TablePanelEntityStyle style, float value, bool visible, object tag)
        {
            this.style = style; this.value = value; this.visible = visible; Tag = tag;
        }
        [DefaultValue(TablePanelEntityStyle.Relative)]
        public TablePanelEntityStyle Style { get => style; set { if (style == value) return; style = value; Changed(); } }
        [Browsable(false)]
        public float Value { get => value; set { if (this.value == value) return; this.value = value; Changed(); } }
        [DefaultValue(true)]
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; Changed(); } }
        [DefaultValue(null), TypeConverter(typeof(StringConverter))]
        public object Tag { get; set; }
        void Changed() => Owner?.PerformLayout();
        public override string ToString() => style == TablePanelEntityStyle.AutoSize ? "AutoSize" : style + " " + value.ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    [TypeConverter("DevExpress.Utils.Design.TablePanelRowConverter, DevExpress.Design")]
    public class TablePanelRow : TablePanelEntity
    {
        public TablePanelRow() { }
        public TablePanelRow(TablePanelEntityStyle style, float height) : base(style, height) { }
        public TablePanelRow(TablePanelEntityStyle style, float height, bool visible) : base(style, height, visible, null) { }
        public TablePanelRow(TablePanelEntityStyle style, float height, bool visible, object tag) : base(style, height, visible, tag) { }
        public float Height { get => Value; set => Value = value; }
    }

    [TypeConverter("DevExpress.Utils.Design.TablePanelColumnConverter, DevExpress.Design")]
    public class TablePanelColumn : TablePanelEntity
    {
        public TablePanelColumn() { }
        public TablePanelColumn(TablePanelEntityStyle style, float width) : base(style, width) { }
        public TablePanelColumn(TablePanelEntityStyle style, float width, bool visible) : base(style, width, visible, null) { }
        public TablePanelColumn(TablePanelEntityStyle style, float width, bool visible, object tag) : base(style, width, visible, tag) { }
        public float Width { get => Value; set => Value = value; }
    }

    /// <summary>The rows or columns of a panel; every change lays the panel out again.</summary>
    public abstract class TablePanelEntityCollection<T> : CollectionBase, DevExpress.Utils.Base.IXtraCollection where T : TablePanelEntity
    {
        readonly TablePanel owner;
        protected TablePanelEntityCollection(TablePanel owner) { this.owner = owner; }
        public T this[int index] => (T)List[index];
        public int Add(T entity) => List.Add(entity);
        public void AddRange(T[] entities) { foreach (var e in entities) List.Add(e); }
        public void Insert(int index, T entity) => List.Insert(index, entity);
        public void Remove(T entity) => List.Remove(entity);
        public bool Contains(T entity) => List.Contains(entity);
        public int IndexOf(T entity) => List.IndexOf(entity);
        /// <summary>Moves the entity at one index to another; the others close up behind it.</summary>
        public void Move(int oldIndex, int newIndex)
        {
            if (oldIndex == newIndex || oldIndex < 0 || oldIndex >= Count) return;
            var e = InnerList[oldIndex];
            InnerList.RemoveAt(oldIndex);
            InnerList.Insert(Math.Max(0, Math.Min(newIndex, InnerList.Count)), e);
            owner.PerformLayout();
        }
        public bool IsFirstItem(object item) => Count > 0 && List[0] == item;
        public bool IsLastItem(object item) => Count > 0 && List[Count - 1] == item;
        protected override void OnValidate(object value)
        {
            if (!(value is T)) throw new ArgumentException("The item must be a " + typeof(T).Name + ".");
        }
        protected override void OnInsertComplete(int index, object value) { ((T)value).Owner = owner; owner.PerformLayout(); }
        protected override void OnRemoveComplete(int index, object value) { ((T)value).Owner = null; owner.PerformLayout(); }
        protected override void OnSetComplete(int index, object oldValue, object newValue) { ((T)oldValue).Owner = null; ((T)newValue).Owner = owner; owner.PerformLayout(); }
        protected override void OnClear() { foreach (T e in InnerList) e.Owner = null; }
        protected override void OnClearComplete() => owner.PerformLayout();
    }
    public class TablePanelRowCollection : TablePanelEntityCollection<TablePanelRow> { public TablePanelRowCollection(TablePanel owner) : base(owner) { } }
    public class TablePanelColumnCollection : TablePanelEntityCollection<TablePanelColumn> { public TablePanelColumnCollection(TablePanel owner) : base(owner) { } }

    /// <summary>A cell of a calculated grid: where it is and whether a child or a separator takes it.</summary>
    public sealed class TablePanelCell
    {
        internal TablePanelCell(int row, int column, Rectangle bounds) { Row = row; Column = column; Bounds = bounds; }
        public int Row { get; }
        public int Column { get; }
        public Rectangle Bounds { get; }
        public Control Control { get; internal set; }
        public bool IsOccupied => Control != null;
        public bool IsSeparator { get; internal set; }
    }

    /// <summary>A row or column of a calculated grid: its index, its entity and its strip across the panel.</summary>
    public abstract class TablePanelGridEntityBase
    {
        protected TablePanelGridEntityBase(int index, TablePanelEntity entity, Rectangle bounds) { Index = index; Entity = entity; Bounds = bounds; }
        public int Index { get; }
        public TablePanelEntity Entity { get; }
        public Rectangle Bounds { get; }
        public override bool Equals(object obj) => obj is TablePanelGridEntityBase o && o.GetType() == GetType() && o.Index == Index && o.Entity == Entity && o.Bounds == Bounds;
        public override int GetHashCode() => Index ^ Bounds.GetHashCode();
    }
    public sealed class TablePanelGridRow : TablePanelGridEntityBase
    {
        internal TablePanelGridRow(int index, TablePanelRow row, Rectangle bounds) : base(index, row, bounds) { }
        public TablePanelRow Row => (TablePanelRow)Entity;
    }
    public sealed class TablePanelGridColumn : TablePanelGridEntityBase
    {
        internal TablePanelGridColumn(int index, TablePanelColumn column, Rectangle bounds) : base(index, column, bounds) { }
        public TablePanelColumn Column => (TablePanelColumn)Entity;
    }

    /// <summary>The line between a column and the one before it; Right is the column after the line.</summary>
    public sealed class TablePanelVertGridLine
    {
        internal TablePanelVertGridLine(Point start, Point end, TablePanelColumn right) { Start = start; End = end; Right = right; }
        public Point Start { get; }
        public Point End { get; }
        public TablePanelColumn Right { get; }
    }
    /// <summary>The line between a row and the one above it; Right is the row below the line.</summary>
    public sealed class TablePanelHorzGridLine
    {
        internal TablePanelHorzGridLine(Point start, Point end, TablePanelRow right) { Start = start; End = end; Right = right; }
        public Point Start { get; }
        public Point End { get; }
        public TablePanelRow Right { get; }
    }

    /// <summary>The relative weights and the pixels they share, per direction.</summary>
    public sealed class TablePanelGridParams
    {
        public float TotalHorzWeight { get; internal set; }
        public float TotalVertWeight { get; internal set; }
        public float ResizableWidth { get; internal set; }
        public float ResizableHeight { get; internal set; }
    }

    /// <summary>The grid of a table panel as laid out now (panel client coordinates).</summary>
    public sealed class TablePanelGrid
    {
        readonly TablePanelCell[,] cells;
        readonly TablePanelGridRow[] rows;
        readonly TablePanelGridColumn[] columns;
        internal TablePanelGrid(TablePanelCell[,] cells, TablePanelGridRow[] rows, TablePanelGridColumn[] columns, TablePanelGridParams parameters)
        {
            this.cells = cells; this.rows = rows; this.columns = columns; Params = parameters;
            var top = rows.Length > 0 ? rows[0].Bounds.Top : 0; var bottom = rows.Length > 0 ? rows[rows.Length - 1].Bounds.Bottom : 0;
            var left = columns.Length > 0 ? columns[0].Bounds.Left : 0; var right = columns.Length > 0 ? columns[columns.Length - 1].Bounds.Right : 0;
            VertLines = columns.Skip(1).Select(c => new TablePanelVertGridLine(new Point(c.Bounds.Left, top), new Point(c.Bounds.Left, bottom), c.Column)).ToArray();
            HorzLines = rows.Skip(1).Select(r => new TablePanelHorzGridLine(new Point(left, r.Bounds.Top), new Point(right, r.Bounds.Top), r.Row)).ToArray();
        }
        public TablePanelGridParams Params { get; }
        public int RowCount => rows.Length;
        public int ColumnCount => columns.Length;
        public TablePanelCell this[int row, int column] => cells[row, column];
        public TablePanelGridRow GetRow(int index) => rows[index];
        public TablePanelGridColumn GetColumn(int index) => columns[index];
        public TablePanelVertGridLine[] VertLines { get; }
        public TablePanelHorzGridLine[] HorzLines { get; }
        /// <summary>The cell under a point, or null.</summary>
        public TablePanelCell GetCell(Point point)
        {
            foreach (var c in cells) if (c.Bounds.Contains(point)) return c;
            return null;
        }
    }

    public sealed class TablePanelLayout
    {
        internal TablePanelLayout(TablePanelGrid grid) { Grid = grid; }
        public TablePanelGrid Grid { get; }
        public TablePanelCell GetCell(Point point) => Grid.GetCell(point);
    }

    /// <summary>The base of the layout panels: a panel that lays its children out itself.</summary>
    public abstract partial class XtraLayoutPanelBase : Panel, IXtraLayoutPanel
    {
        int locks;
        protected XtraLayoutPanelBase() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }
        [DefaultValue(false)]
        public bool UseSkinIndents { get; set; }
        AppearanceObject appearance;
        /// <summary>The panel's appearance: its font and colours are the panel's own.</summary>
        public AppearanceObject Appearance => appearance ?? (appearance = new AppearanceObject().Bind(this));
        /// <summary>The colour the panel shows behind its children: its own, or (when transparent) its parent's.</summary>
        public Color GetBackColor()
        {
            for (Control c = this; c != null; c = c.Parent)
                if (c.BackColor.A == 255) return c.BackColor;
            return SystemColors.Control;
        }
        /// <summary>Scales values by the screen's DPI.</summary>
        protected DevExpress.XtraEditors.ScaleHelper ScaleDPI => new DevExpress.XtraEditors.ScaleHelper(DevExpress.XtraEditors.ScaleHelper.ScaleFactor);
        /// <summary>While the controls are locked, adding or moving children does not lay the panel out.</summary>
        public bool ControlsLocked => locks > 0;
        public void LockControls() => locks++;
        public void UnlockControls() { if (locks > 0 && --locks == 0) PerformLayout(); }
        internal bool Locked => locks > 0;
        /// <summary>The content area: the client area less the padding, moved by the scroll position.</summary>
        internal Rectangle ContentBounds
        {
            get
            {
                var r = ClientRectangle; var p = Padding;
                return new Rectangle(r.X + p.Left + AutoScrollPosition.X, r.Y + p.Top + AutoScrollPosition.Y, Math.Max(0, r.Width - p.Horizontal), Math.Max(0, r.Height - p.Vertical));
            }
        }
        /// <summary>Places a child in a rectangle: docked children fill it, anchored ones stretch to the anchored sides.</summary>
        internal static void Place(Control c, Rectangle cell)
        {
            var m = c.Margin;
            var area = new Rectangle(cell.X + m.Left, cell.Y + m.Top, Math.Max(0, cell.Width - m.Horizontal), Math.Max(0, cell.Height - m.Vertical));
            bool fillX, fillY;
            AnchorStyles a = c.Anchor;
            switch (c.Dock)
            {
                case DockStyle.Fill: fillX = fillY = true; a = AnchorStyles.Top | AnchorStyles.Left; break;
                case DockStyle.Top: case DockStyle.Bottom: fillX = true; fillY = false; a = c.Dock == DockStyle.Top ? AnchorStyles.Top : AnchorStyles.Bottom; break;
                case DockStyle.Left: case DockStyle.Right: fillY = true; fillX = false; a = c.Dock == DockStyle.Left ? AnchorStyles.Left : AnchorStyles.Right; break;
                default:
                    fillX = (a & (AnchorStyles.Left | AnchorStyles.Right)) == (AnchorStyles.Left | AnchorStyles.Right);
                    fillY = (a & (AnchorStyles.Top | AnchorStyles.Bottom)) == (AnchorStyles.Top | AnchorStyles.Bottom);
                    break;
            }
            var size = c.AutoSize ? c.GetPreferredSize(area.Size) : c.Size;
            int w = fillX ? area.Width : Math.Min(size.Width, area.Width), h = fillY ? area.Height : Math.Min(size.Height, area.Height);
            int x = fillX || (a & AnchorStyles.Left) != 0 ? area.X : (a & AnchorStyles.Right) != 0 ? area.Right - w : area.X + (area.Width - w) / 2;
            int y = fillY || (a & AnchorStyles.Top) != 0 ? area.Y : (a & AnchorStyles.Bottom) != 0 ? area.Bottom - h : area.Y + (area.Height - h) / 2;
            c.SetBounds(x, y, w, h);
        }
        /// <summary>The size a child asks for, with its margin.</summary>
        internal static Size Wanted(Control c)
        {
            var s = c.AutoSize ? c.GetPreferredSize(Size.Empty) : c.Size;
            return new Size(s.Width + c.Margin.Horizontal, s.Height + c.Margin.Vertical);
        }
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    /// <summary>A grid of rows and columns; each child sits in its cell (SetRow/SetColumn, spans by SetRowSpan/SetColumnSpan).</summary>
    [Designer(TablePanelDesignerNames.TablePanelDesigner, typeof(System.ComponentModel.Design.IDesigner))]
    [ProvideProperty("Row", typeof(Control)), ProvideProperty("Column", typeof(Control)), ProvideProperty("RowSpan", typeof(Control)), ProvideProperty("ColumnSpan", typeof(Control))]
    public class TablePanel : XtraLayoutPanelBase, IExtenderProvider, ISupportInitialize
    {
        sealed class CellInfo { public int Row, Column, RowSpan = 1, ColumnSpan = 1; }
        readonly Dictionary<Control, CellInfo> cellInfos = new Dictionary<Control, CellInfo>();
        readonly TableLayout engine;
        int initializing;
        public TablePanel()
        {
            engine = new TableLayout(this);
            Rows = new TablePanelRowCollection(this);
            Columns = new TablePanelColumnCollection(this);
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("DevExpress.Utils.Design.TablePanelRowCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public TablePanelRowCollection Rows { get; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("DevExpress.Utils.Design.TablePanelColumnCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public TablePanelColumnCollection Columns { get; }
        public override LayoutEngine LayoutEngine => engine;

        public void BeginInit() => initializing++;
        public void EndInit() { if (initializing > 0 && --initializing == 0) PerformLayout(); }

        bool IExtenderProvider.CanExtend(object extendee) => extendee is Control c && c.Parent == this;
        CellInfo Info(Control control)
        {
            if (control == null) throw new ArgumentNullException(nameof(control));
            if (!cellInfos.TryGetValue(control, out var info)) cellInfos[control] = info = new CellInfo();
            return info;
        }
        void Set(Control control, Action<CellInfo> set) { set(Info(control)); if (control.Parent == this) PerformLayout(); }
        [DefaultValue(0), DisplayName("Row")]
        public int GetRow(Control control) => cellInfos.TryGetValue(control, out var i) ? i.Row : 0;
        public void SetRow(Control control, int row) => Set(control, i => i.Row = Math.Max(0, row));
        [DefaultValue(0), DisplayName("Column")]
        public int GetColumn(Control control) => cellInfos.TryGetValue(control, out var i) ? i.Column : 0;
        public void SetColumn(Control control, int column) => Set(control, i => i.Column = Math.Max(0, column));
        [DefaultValue(1), DisplayName("RowSpan")]
        public int GetRowSpan(Control control) => cellInfos.TryGetValue(control, out var i) ? i.RowSpan : 1;
        public void SetRowSpan(Control control, int span) => Set(control, i => i.RowSpan = Math.Max(1, span));
        [DefaultValue(1), DisplayName("ColumnSpan")]
        public int GetColumnSpan(Control control) => cellInfos.TryGetValue(control, out var i) ? i.ColumnSpan : 1;
        public void SetColumnSpan(Control control, int span) => Set(control, i => i.ColumnSpan = Math.Max(1, span));
        public void SetCell(Control control, int row, int column) => Set(control, i => { i.Row = Math.Max(0, row); i.Column = Math.Max(0, column); });
        /// <summary>True once the code has given the child a cell.</summary>
        public bool IsControlAssigned(Control control) => control != null && cellInfos.ContainsKey(control);
        protected override void OnControlRemoved(ControlEventArgs e) { cellInfos.Remove(e.Control); base.OnControlRemoved(e); }

        /// <summary>The grid as laid out in the current client area.</summary>
        public TablePanelLayout CalculateLayout() => new TablePanelLayout(engine.Calculate(ContentBounds, false, out _));
        public override Size GetPreferredSize(Size proposedSize)
        {
            engine.Calculate(new Rectangle(0, 0, int.MaxValue / 4, int.MaxValue / 4), true, out var size);
            return new Size(size.Width + Padding.Horizontal, size.Height + Padding.Vertical);
        }

        internal IEnumerable<(Control control, int row, int column, int rowSpan, int columnSpan)> Placed()
        {
            foreach (Control c in Controls)
                if (c.Visible || !IsHandleCreated)
                {
                    cellInfos.TryGetValue(c, out var i);
                    if (i == null) continue;
                    yield return (c, i.Row, i.Column, i.RowSpan, i.ColumnSpan);
                }
        }
        internal bool Suspended => initializing > 0 || Locked;

        /// <summary>Sizes the rows and columns and puts each assigned child in its cell.</summary>
        sealed class TableLayout : LayoutEngine
        {
            readonly TablePanel panel;
            public TableLayout(TablePanel panel) { this.panel = panel; }
            public override bool Layout(object container, LayoutEventArgs args)
            {
                if (panel.Suspended) return false;
                var grid = Calculate(panel.ContentBounds, false, out _);
                if (grid.RowCount == 0 || grid.ColumnCount == 0) return false;
                foreach (var p in panel.Placed())
                {
                    int r = Math.Min(p.row, grid.RowCount - 1), c = Math.Min(p.column, grid.ColumnCount - 1);
                    int r2 = Math.Min(r + p.rowSpan, grid.RowCount) - 1, c2 = Math.Min(c + p.columnSpan, grid.ColumnCount) - 1;
                    var bounds = Rectangle.Union(grid[r, c].Bounds, grid[r2, c2].Bounds);
                    Place(p.control, bounds);
                }
                return panel.AutoSize;
            }

            /// <summary>Pixel sizes of the rows or columns: fixed ones first, auto-size ones to their children, relative
            /// ones share what is left by weight (or, for the preferred size, take their children's size).</summary>
            static float[] Sizes(IList<TablePanelEntity> entities, float available, bool preferred, Func<int, float> content, TablePanelGridParams prm, bool horz)
            {
                var sizes = new float[entities.Count];
                float used = 0, weight = 0;
                for (int i = 0; i < entities.Count; i++)
                {
                    var e = entities[i];
                    if (!e.Visible) continue;
                    switch (e.Style)
                    {
                        case TablePanelEntityStyle.Absolute: case TablePanelEntityStyle.Separator: sizes[i] = Math.Max(0, e.Value); break;
                        case TablePanelEntityStyle.AutoSize: sizes[i] = content(i); break;
                        default: if (preferred) sizes[i] = content(i); else weight += Math.Max(0, e.Value); break;
                    }
                    used += sizes[i];
                }
                float free = Math.Max(0, available - used), shared = 0;
                if (!preferred)
                    for (int i = 0; i < entities.Count; i++)
                        if (entities[i].Visible && entities[i].Style == TablePanelEntityStyle.Relative)
                            shared += sizes[i] = weight > 0 ? free * Math.Max(0, entities[i].Value) / weight : 0;
                if (horz) { prm.TotalHorzWeight = weight; prm.ResizableWidth = shared; } else { prm.TotalVertWeight = weight; prm.ResizableHeight = shared; }
                return sizes;
            }

            public TablePanelGrid Calculate(Rectangle area, bool preferred, out Size size)
            {
                var rows = panel.Rows.Cast<TablePanelEntity>().ToList();
                var cols = panel.Columns.Cast<TablePanelEntity>().ToList();
                var placed = panel.Placed().ToList();
                int Clamp(int v, int n) => Math.Max(0, Math.Min(v, n - 1));
                var prm = new TablePanelGridParams();
                var colSizes = Sizes(cols, area.Width, preferred, i => placed.Where(p => p.columnSpan == 1 && Clamp(p.column, cols.Count) == i).Select(p => (float)Wanted(p.control).Width).DefaultIfEmpty(0).Max(), prm, true);
                var rowSizes = Sizes(rows, area.Height, preferred, i => placed.Where(p => p.rowSpan == 1 && Clamp(p.row, rows.Count) == i).Select(p => (float)Wanted(p.control).Height).DefaultIfEmpty(0).Max(), prm, false);
                var xs = Edges(area.X, colSizes); var ys = Edges(area.Y, rowSizes);
                size = new Size(xs[xs.Length - 1] - area.X, ys[ys.Length - 1] - area.Y);
                var cells = new TablePanelCell[rows.Count, cols.Count];
                for (int r = 0; r < rows.Count; r++)
                    for (int c = 0; c < cols.Count; c++)
                        cells[r, c] = new TablePanelCell(r, c, Rectangle.FromLTRB(xs[c], ys[r], xs[c + 1], ys[r + 1]))
                        { IsSeparator = rows[r].Style == TablePanelEntityStyle.Separator || cols[c].Style == TablePanelEntityStyle.Separator };
                if (rows.Count > 0 && cols.Count > 0)
                    foreach (var p in placed)
                    {
                        int r1 = Clamp(p.row, rows.Count), c1 = Clamp(p.column, cols.Count);
                        for (int r = r1; r < Math.Min(r1 + p.rowSpan, rows.Count); r++)
                            for (int c = c1; c < Math.Min(c1 + p.columnSpan, cols.Count); c++)
                                if (cells[r, c].Control == null) cells[r, c].Control = p.control;
                    }
                int top = ys[0], bottom = ys[ys.Length - 1], left = xs[0], right = xs[xs.Length - 1];
                var gridRows = rows.Select((e, i) => new TablePanelGridRow(i, (TablePanelRow)e, Rectangle.FromLTRB(left, ys[i], right, ys[i + 1]))).ToArray();
                var gridCols = cols.Select((e, i) => new TablePanelGridColumn(i, (TablePanelColumn)e, Rectangle.FromLTRB(xs[i], top, xs[i + 1], bottom))).ToArray();
                return new TablePanelGrid(cells, gridRows, gridCols, prm);
            }
            static int[] Edges(int start, float[] sizes)
            {
                var edges = new int[sizes.Length + 1];
                float pos = start;
                edges[0] = start;
                for (int i = 0; i < sizes.Length; i++) { pos += sizes[i]; edges[i + 1] = (int)Math.Round(pos); }
                return edges;
            }
        }
    }

    /// <summary>A child as the stack panel placed it: its bounds and the bounds with its margin.</summary>
    public sealed class StackPanelLayoutItem
    {
        internal StackPanelLayoutItem(Control control, Rectangle marginBounds) { Control = control; MarginBounds = marginBounds; }
        public Control Control { get; }
        public Rectangle MarginBounds { get; }
    }
    public sealed class StackPanelLayout
    {
        readonly bool horizontal, reversed;
        internal StackPanelLayout(List<StackPanelLayoutItem> items, bool horizontal, bool reversed) { Items = items; this.horizontal = horizontal; this.reversed = reversed; }
        public IList<StackPanelLayoutItem> Items { get; }
        public StackPanelLayoutItem GetItemByPoint(Point point) => Items.FirstOrDefault(i => i.MarginBounds.Contains(point));
        /// <summary>The child index a drop at the point goes to: before the item under it when in its first half
        /// (in the panel's direction), after it otherwise; past the last item, the end.</summary>
        public int CalculateDragInsertPosition(Point point)
        {
            for (int i = 0; i < Items.Count; i++)
            {
                var b = Items[i].MarginBounds;
                int pos = horizontal ? point.X : point.Y, mid = horizontal ? b.Left + b.Width / 2 : b.Top + b.Height / 2;
                bool before = reversed ? pos > mid : pos < mid;
                if (before) return i;
                if (horizontal ? b.Contains(b.X, point.Y) && (reversed ? pos >= b.Left : pos <= b.Right) : (reversed ? pos >= b.Top : pos <= b.Bottom)) return i + 1;
            }
            return Items.Count;
        }
    }

    /// <summary>Lines its children up in child order, left to right, right to left, top down or bottom up.</summary>
    [Designer(TablePanelDesignerNames.StackPanelDesigner, typeof(System.ComponentModel.Design.IDesigner))]
    public class StackPanel : XtraLayoutPanelBase
    {
        readonly StackLayout engine;
        StackPanelLayoutDirection direction;
        public StackPanel() { engine = new StackLayout(this); }
        [DefaultValue(StackPanelLayoutDirection.LeftToRight)]
        public StackPanelLayoutDirection LayoutDirection { get => direction; set { if (direction == value) return; direction = value; PerformLayout(); } }
        public bool IsHorizontalLayout() => direction == StackPanelLayoutDirection.LeftToRight || direction == StackPanelLayoutDirection.RightToLeft;
        public override LayoutEngine LayoutEngine => engine;
        public StackPanelLayout CalculateLayout() => engine.Calculate(ContentBounds, out _);
        public override Size GetPreferredSize(Size proposedSize)
        {
            engine.Calculate(new Rectangle(0, 0, int.MaxValue / 4, int.MaxValue / 4), out var size);
            return new Size(size.Width + Padding.Horizontal, size.Height + Padding.Vertical);
        }

        sealed class StackLayout : LayoutEngine
        {
            readonly StackPanel panel;
            public StackLayout(StackPanel panel) { this.panel = panel; }
            public override bool Layout(object container, LayoutEventArgs args)
            {
                if (panel.Locked) return false;
                foreach (var item in Calculate(panel.ContentBounds, out _).Items) Place(item.Control, item.MarginBounds);
                return panel.AutoSize;
            }
            public StackPanelLayout Calculate(Rectangle area, out Size size)
            {
                bool horz = panel.IsHorizontalLayout();
                bool reversed = panel.direction == StackPanelLayoutDirection.RightToLeft || panel.direction == StackPanelLayoutDirection.BottomUp;
                var items = new List<StackPanelLayoutItem>();
                int pos = 0, cross = 0;
                foreach (Control c in panel.Controls)
                {
                    if (!c.Visible && panel.IsHandleCreated) continue;
                    var w = Wanted(c);
                    int along = horz ? w.Width : w.Height, across = horz ? area.Height : area.Width;
                    cross = Math.Max(cross, horz ? w.Height : w.Width);
                    Rectangle r;
                    if (horz) r = new Rectangle(reversed ? area.Right - pos - along : area.X + pos, area.Y, along, across);
                    else r = new Rectangle(area.X, reversed ? area.Bottom - pos - along : area.Y + pos, across, along);
                    items.Add(new StackPanelLayoutItem(c, r));
                    pos += along;
                }
                size = horz ? new Size(pos, cross) : new Size(cross, pos);
                return new StackPanelLayout(items, horz, reversed);
            }
        }
    }
}

namespace DevExpress.Utils.Layout.Designer
{
    /// <summary>The design-time classes the layout panels name in their attributes.</summary>
    public static class TablePanelDesignerNames
    {
        public const string TablePanelDesigner = "DevExpress.Utils.Design.TablePanelDesigner, DevExpress.Design";
        public const string StackPanelDesigner = "DevExpress.Utils.Design.StackPanelDesigner, DevExpress.Design";
    }
}
