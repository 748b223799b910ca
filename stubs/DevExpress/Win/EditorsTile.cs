// Stand-in for DevExpress (WinForms part): table layouts of templated items and tiles (DevExpress.XtraEditors.TableLayout,
// the tile control and tile items of DevExpress.XtraEditors, the tile view of DevExpress.XtraGrid.Views.Tile): rows, columns
// and spans of a template, its elements (text and image in a cell), the list box that draws its items by a template, the
// tile control's item size, and the two-item arranger the tile designers use.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.TableLayout;

namespace DevExpress.XtraEditors.TableLayout
{
    public enum TableDefinitionLengthType { Star, Absolute, Auto }

    /// <summary>The size of a row or column: a weight (Star), pixels (Absolute) or its content's (Auto).</summary>
    public partial class TableDefinitionLength
    {
        public TableDefinitionLengthType Type { get; set; }
        public double Value { get; set; } = 1;
    }
    public abstract partial class TableDefinitionBase
    {
        public TableDefinitionLength Length { get; } = new TableDefinitionLength();
        public bool Visible { get; set; } = true;
    }
    public partial class TableColumnDefinition : TableDefinitionBase
    {
        public int PaddingLeft { get; set; }
    }
    public partial class TableRowDefinition : TableDefinitionBase { }

    /// <summary>A cell that covers several rows or columns.</summary>
    public partial class TableSpan
    {
        public TableSpan() { }
        public TableSpan(int rowIndex, int columnIndex, int rowSpan, int columnSpan) { RowIndex = rowIndex; ColumnIndex = columnIndex; RowSpan = rowSpan; ColumnSpan = columnSpan; }
        public int RowIndex { get; set; }
        public int ColumnIndex { get; set; }
        public int RowSpan { get; set; } = 1;
        public int ColumnSpan { get; set; } = 1;
        internal bool Intersects(TableSpan o) =>
            RowIndex < o.RowIndex + o.RowSpan && o.RowIndex < RowIndex + RowSpan && ColumnIndex < o.ColumnIndex + o.ColumnSpan && o.ColumnIndex < ColumnIndex + ColumnSpan;
    }
    /// <summary>A cell of a table layout, by column and row.</summary>
    public partial class TableCell
    {
        public TableCell(int column, int row) { Column = column; Row = row; }
        public int Column { get; }
        public int Row { get; }
    }

    /// <summary>A collection changes in a batch between BeginUpdate and EndUpdate.</summary>
    public partial class TableLayoutCollection<T> : Collection<T>
    {
        int updates;
        public event EventHandler Changed;
        public void BeginUpdate() => updates++;
        public void EndUpdate() { if (updates > 0 && --updates == 0) OnChanged(); }
        void OnChanged() { if (updates == 0) Changed?.Invoke(this, EventArgs.Empty); }
        public void AddRange(IEnumerable<T> items) { BeginUpdate(); foreach (var i in items) Add(i); EndUpdate(); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }
    }

    /// <summary>What a table layout editor works on: the rows, columns and spans, the selected cells and the edit mode.</summary>
    public interface ITableLayoutOwner
    {
        TableLayoutCollection<TableColumnDefinition> Columns { get; }
        TableLayoutCollection<TableRowDefinition> Rows { get; }
        TableLayoutCollection<TableSpan> Spans { get; }
        List<TableCell> SelectedCells { get; }
        bool IsTableEditMode { get; set; }
        event EventHandler SelectedChanged;
    }

    public static class TableLayoutHelper
    {
        /// <summary>The span that covers all the cells.</summary>
        public static TableSpan CreateSpan(List<TableCell> cells)
        {
            if (cells == null || cells.Count == 0) return new TableSpan();
            int r0 = cells.Min(c => c.Row), r1 = cells.Max(c => c.Row), c0 = cells.Min(c => c.Column), c1 = cells.Max(c => c.Column);
            return new TableSpan(r0, c0, r1 - r0 + 1, c1 - c0 + 1);
        }
        /// <summary>Removes the spans that overlap the span.</summary>
        public static void RemoveIntersectedSpans(TableLayoutCollection<TableSpan> spans, TableSpan span)
        {
            foreach (var s in spans.Where(s => s.Intersects(span)).ToList()) spans.Remove(s);
        }
        /// <summary>A new row or column of no size gets the average size of its kind, so it shows.</summary>
        public static void EnsureNewDefinitionVisibility<T>(TableLayoutCollection<T> definitions, T definition) where T : TableDefinitionBase
        {
            definition.Visible = true;
            if (definition.Length.Value > 0) return;
            var others = definitions.Where(d => d != definition && d.Length.Type == definition.Length.Type && d.Length.Value > 0).ToList();
            definition.Length.Value = others.Count > 0 ? others.Average(d => d.Length.Value) : 1;
        }
    }

    /// <summary>An element of a templated item: a text or image in a cell of the template.</summary>
    public partial class TemplatedItemElement
    {
        public string FieldName { get; set; } = "";
        public string Text { get; set; } = "";
        public bool TextVisible { get; set; } = true;
        public TileItemContentAlignment TextAlignment { get; set; }
        public int ColumnIndex { get; set; }
        public int RowIndex { get; set; }
        public TileItemElementImageOptions ImageOptions { get; } = new TileItemElementImageOptions();
        public TileItemAppearances Appearance { get; } = new TileItemAppearances();
        internal TemplatedItemElement Clone()
        {
            var c = (TemplatedItemElement)MemberwiseClone();
            c.ImageOptions.CopyFrom(ImageOptions);
            return c;
        }
    }
    public partial class TemplatedItemElementCollection : TableLayoutCollection<TemplatedItemElement>
    {
        /// <summary>The element bound to the field (or, failing that, with that text).</summary>
        public TemplatedItemElement this[string fieldName] => this.FirstOrDefault(e => e.FieldName == fieldName) ?? this.FirstOrDefault(e => e.Text == fieldName);
    }
    /// <summary>The layout a list item is drawn with: rows, columns, spans and elements.</summary>
    public partial class ItemTemplateBase
    {
        public string Name { get; set; } = "";
        public TableLayoutCollection<TableColumnDefinition> Columns { get; } = new TableLayoutCollection<TableColumnDefinition>();
        public TableLayoutCollection<TableRowDefinition> Rows { get; } = new TableLayoutCollection<TableRowDefinition>();
        public TableLayoutCollection<TableSpan> Spans { get; } = new TableLayoutCollection<TableSpan>();
        public TemplatedItemElementCollection Elements { get; } = new TemplatedItemElementCollection();
        /// <summary>A copy whose elements can be changed for one item.</summary>
        public ItemTemplateBase Clone()
        {
            var t = new ItemTemplateBase { Name = Name };
            foreach (var c in Columns) t.Columns.Add(c);
            foreach (var r in Rows) t.Rows.Add(r);
            foreach (var s in Spans) t.Spans.Add(s);
            foreach (var e in Elements) t.Elements.Add(e.Clone());
            return t;
        }
        /// <summary>The pixel bounds of a cell within an item's bounds (Absolute sizes first, the rest shared by weight).</summary>
        internal Rectangle CellBounds(Rectangle bounds, int row, int column)
        {
            int[] Edges(IList<TableDefinitionBase> defs, int start, int length)
            {
                var n = Math.Max(1, defs.Count);
                var sizes = new double[n];
                double fixedSum = 0, weight = 0;
                for (int i = 0; i < defs.Count; i++) if (defs[i].Length.Type == TableDefinitionLengthType.Absolute) fixedSum += sizes[i] = defs[i].Length.Value; else weight += defs[i].Length.Value;
                for (int i = 0; i < defs.Count; i++) if (defs[i].Length.Type != TableDefinitionLengthType.Absolute) sizes[i] = weight > 0 ? Math.Max(0, length - fixedSum) * defs[i].Length.Value / weight : 0;
                if (defs.Count == 0) sizes[0] = length;
                var edges = new int[n + 1]; double pos = start; edges[0] = start;
                for (int i = 0; i < n; i++) { pos += sizes[i]; edges[i + 1] = (int)Math.Round(pos); }
                return edges;
            }
            var xs = Edges(Columns.Cast<TableDefinitionBase>().ToList(), bounds.X, bounds.Width);
            var ys = Edges(Rows.Cast<TableDefinitionBase>().ToList(), bounds.Y, bounds.Height);
            column = Math.Max(0, Math.Min(column, xs.Length - 2)); row = Math.Max(0, Math.Min(row, ys.Length - 2));
            return Rectangle.FromLTRB(xs[column], ys[row], xs[column + 1], ys[row + 1]);
        }
    }

    /// <summary>Lets the code change the template one list item is drawn with (its elements' texts and images).</summary>
    public partial class CustomizeTemplatedItemEventArgs : EventArgs
    {
        public CustomizeTemplatedItemEventArgs(ItemTemplateBase templatedItem, object dataItem, int index) { TemplatedItem = templatedItem; DataItem = dataItem; Index = index; }
        public ItemTemplateBase TemplatedItem { get; }
        public object DataItem { get; }
        public int Index { get; }
    }
    public delegate void CustomizeTemplatedItemEventHandler(object sender, CustomizeTemplatedItemEventArgs e);
}

namespace DevExpress.XtraEditors
{
    public partial class TileItemAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
    }
    public partial class TileItemElementImageOptions
    {
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public TileItemContentAlignment ImageAlignment { get; set; }
        internal void CopyFrom(TileItemElementImageOptions o) { Image = o.Image; SvgImage = o.SvgImage; SvgImageSize = o.SvgImageSize; ImageAlignment = o.ImageAlignment; }
    }

    public partial class ListBoxControl
    {
        public TableLayoutCollection<ItemTemplateBase> Templates { get; } = new TableLayoutCollection<ItemTemplateBase>();
        /// <summary>Raised for each item drawn by a template, with the item's copy of the template.</summary>
        public event CustomizeTemplatedItemEventHandler CustomizeItem;
        public ListBoxControl() { Templates.Changed += (s, e) => { DrawMode = Templates.Count > 0 ? DrawMode.OwnerDrawFixed : DrawMode.Normal; Invalidate(); }; }
        /// <summary>Draws the item by the first template: each element's field value (or text) in its cell, after CustomizeItem.</summary>
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (Templates.Count == 0 || e.Index < 0 || e.Index >= Items.Count) { base.OnDrawItem(e); return; }
            e.DrawBackground();
            var item = Items[e.Index];
            var template = Templates[0].Clone();
            foreach (var el in template.Elements)
                if (!string.IsNullOrEmpty(el.FieldName)) el.Text = el.FieldName == "DisplayMember" ? GetItemText(item) : Convert.ToString(DevExpress.XtraEditors.Repository.RepositoryItemLookUpEditBase.Field(item, el.FieldName));
            CustomizeItem?.Invoke(this, new CustomizeTemplatedItemEventArgs(template, item, e.Index));
            foreach (var el in template.Elements)
            {
                var cell = template.CellBounds(e.Bounds, el.RowIndex, el.ColumnIndex);
                if (el.ImageOptions.Image != null) e.Graphics.DrawImage(el.ImageOptions.Image, cell.X + (cell.Width - el.ImageOptions.Image.Width) / 2, cell.Y + (cell.Height - el.ImageOptions.Image.Height) / 2);
                if (el.TextVisible) TextRenderer.DrawText(e.Graphics, el.Text, el.Appearance.Normal.Options.UseFont ? el.Appearance.Normal.Font : e.Font, cell, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
            if (ShowFocusRect) e.DrawFocusRectangle();
        }
    }

    /// <summary>The sizes of a tile control's items.</summary>
    public partial class TileControlProperties
    {
        public int ItemSize { get; set; } = 120;
        public int LargeItemWidth { get; set; } = 250;
    }
    /// <summary>What the tile designers change on a tile control or a tile view: the item sizes, in a batch.</summary>
    public partial interface ITileControl
    {
        TileControlProperties Properties { get; }
        TileControlViewInfo ViewInfo { get; }
        /// <summary>What the control's animations run on: the control that shows them.</summary>
        DevExpress.Utils.Drawing.Animation.ISupportXtraAnimation AnimationHost { get; }
        void BeginUpdate();
        void EndUpdate();
        void OnPropertiesChanged();
    }
    /// <summary>A part of a tile item: a text or image in a cell of the item's table layout.</summary>
    public partial class TileItemElement
    {
        public string Text { get; set; } = "";
        public int ColumnIndex { get; set; }
        public int RowIndex { get; set; }
        public TileItemElementImageOptions ImageOptions { get; } = new TileItemElementImageOptions();
    }
    public partial class TileItemOptionsTableLayout
    {
        public TableLayoutCollection<TableColumnDefinition> Columns { get; } = new TableLayoutCollection<TableColumnDefinition>();
        public TableLayoutCollection<TableRowDefinition> Rows { get; } = new TableLayoutCollection<TableRowDefinition>();
        public TableLayoutCollection<TableSpan> Spans { get; } = new TableLayoutCollection<TableSpan>();
    }
    /// <summary>The row heights and item height a tile item's content fits in.</summary>
    public partial class TileItemOptimizedTableSettings
    {
        public int ItemHeight { get; set; }
        public Dictionary<TableDefinitionLength, double> RowHeightValues { get; } = new Dictionary<TableDefinitionLength, double>();
    }
    /// <summary>A tile: its elements laid out by its table, whose rows, columns and spans a table layout editor edits.</summary>
    public partial class TileItem : ITableLayoutOwner
    {
        bool editMode;
        public TileItem() { ItemInfo = new TileItemViewInfo(this); }
        public TileControl Control { get; internal set; }
        public TableLayoutCollection<TileItemElement> Elements { get; } = new TableLayoutCollection<TileItemElement>();
        public TileItemOptionsTableLayout OptionsTableLayout { get; } = new TileItemOptionsTableLayout();
        public TileItemViewInfo ItemInfo { get; }
        public TableLayoutCollection<TableColumnDefinition> Columns => OptionsTableLayout.Columns;
        public TableLayoutCollection<TableRowDefinition> Rows => OptionsTableLayout.Rows;
        public TableLayoutCollection<TableSpan> Spans => OptionsTableLayout.Spans;
        public List<TableCell> SelectedCells { get; } = new List<TableCell>();
        public bool IsTableEditMode { get => editMode; set { editMode = value; SelectedCells.Clear(); SelectedChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler SelectedChanged;
    }
    /// <summary>The item's place in its control and the sizes its content asks for.</summary>
    public partial class TileItemViewInfo
    {
        readonly TileItem item;
        internal TileItemViewInfo(TileItem item) { this.item = item; }
        public Rectangle Bounds { get; internal set; }
        public TileControlViewInfo ControlInfo => item.Control?.ViewInfo;
        /// <summary>Absolute rows keep their height, the others take the height of their tallest element's text; the item
        /// height is their sum. Null when the item has no rows.</summary>
        public TileItemOptimizedTableSettings GetOptimizedTableSettings()
        {
            if (item.Rows.Count == 0) return null;
            var s = new TileItemOptimizedTableSettings();
            var font = item.Control?.Font ?? SystemFonts.DefaultFont;
            for (int r = 0; r < item.Rows.Count; r++)
            {
                var len = item.Rows[r].Length;
                double h = len.Type == TableDefinitionLengthType.Absolute ? len.Value
                    : item.Elements.Where(e => e.RowIndex == r).Select(e => (double)TextRenderer.MeasureText(e.Text ?? "", font).Height).DefaultIfEmpty(0).Max();
                s.RowHeightValues[len] = h;
                s.ItemHeight += (int)Math.Ceiling(h);
            }
            return s;
        }
    }
    /// <summary>A tile group as laid out: its items' view infos.</summary>
    public partial class TileGroupViewInfo
    {
        public List<TileItemViewInfo> Items { get; } = new List<TileItemViewInfo>();
    }
    /// <summary>The tile control as laid out: its groups, each a row of items of the control's item size.</summary>
    public partial class TileControlViewInfo
    {
        public TileControlViewInfo(ITileControl owner) { Owner = owner; }
        public ITileControl Owner { get; }
        public List<TileGroupViewInfo> Groups { get; } = new List<TileGroupViewInfo>();
        public DevExpress.XtraGrid.Views.Tile.ViewInfo.ElementDragDropController ElementDragDropController { get; } = new DevExpress.XtraGrid.Views.Tile.ViewInfo.ElementDragDropController();
        /// <summary>Lays the groups' items out left to right, a group a row, at the control's item size.</summary>
        public void CalcViewInfo(IEnumerable<TileGroup> groups)
        {
            Groups.Clear();
            int y = 0, indent = 12;
            foreach (var g in groups)
            {
                var gi = new TileGroupViewInfo();
                int x = indent;
                foreach (var item in g.Items)
                {
                    item.ItemInfo.Bounds = new Rectangle(x, y + indent, Owner.Properties.LargeItemWidth, Owner.Properties.ItemSize);
                    gi.Items.Add(item.ItemInfo);
                    x += Owner.Properties.LargeItemWidth + indent;
                }
                Groups.Add(gi);
                y += Owner.Properties.ItemSize + indent;
            }
        }
    }
    public partial class TileGroup
    {
        public string Text { get; set; } = "";
        public TableLayoutCollection<TileItem> Items { get; } = new TableLayoutCollection<TileItem>();
    }
    /// <summary>A panel of tiles (its items' sizes in Properties).</summary>
    public partial class TileControl : ScrollableControl, ITileControl
    {
        int updates;
        TileControlViewInfo viewInfo;
        public TileControlProperties Properties { get; } = new TileControlProperties();
        public TableLayoutCollection<TileGroup> Groups { get; } = new TableLayoutCollection<TileGroup>();
        public TileControlViewInfo ViewInfo
        {
            get
            {
                if (viewInfo == null) viewInfo = new TileControlViewInfo(this);
                foreach (var g in Groups) foreach (var i in g.Items) i.Control = this;
                viewInfo.CalcViewInfo(Groups);
                return viewInfo;
            }
        }
        public DevExpress.Utils.Drawing.Animation.ISupportXtraAnimation AnimationHost => new TileAnimationHost(this);
        public void BeginUpdate() => updates++;
        public void EndUpdate() { if (updates > 0 && --updates == 0) OnPropertiesChanged(); }
        public void OnPropertiesChanged() { if (updates == 0) { PerformLayout(); Invalidate(); } }
    }
    /// <summary>Animations of a tile control run while the control that shows it is on screen.</summary>
    sealed class TileAnimationHost : DevExpress.Utils.Drawing.Animation.ISupportXtraAnimation
    {
        public TileAnimationHost(Control owner) { OwnerControl = owner; }
        public bool CanAnimate => OwnerControl != null && OwnerControl.IsHandleCreated && OwnerControl.Visible;
        public Control OwnerControl { get; }
    }
}

namespace DevExpress.XtraGrid.Views.Tile.ViewInfo
{
    /// <summary>Drags tile elements by their drag indicator (none is shown here).</summary>
    public partial class ElementDragDropController
    {
        public Rectangle DragIndicatorBounds { get; set; }
        public bool CheckPressInDragIndicator(Point point) => DragIndicatorBounds.Contains(point);
    }
    public enum ItemHorizontalAlignment { Default, Left, Center, Right }
    public enum ItemVerticalAlignment { Default, Top, Center, Bottom }

    /// <summary>Places two items (of given sizes) in bounds, the first aligned as set and the second beside it.</summary>
    public partial class Items2Panel
    {
        public ItemHorizontalAlignment Content1HorizontalAlignment { get; set; }
        public ItemVerticalAlignment Content1VerticalAlignment { get; set; }
        public int HorizontalIndent { get; set; }
        public void ArrangeItems(Rectangle bounds, Size content1Size, Size content2Size, ref Rectangle content1Bounds, ref Rectangle content2Bounds)
        {
            int w = content1Size.Width + (content2Size.IsEmpty ? 0 : HorizontalIndent + content2Size.Width);
            int x = Content1HorizontalAlignment == ItemHorizontalAlignment.Center ? bounds.X + (bounds.Width - w) / 2
                : Content1HorizontalAlignment == ItemHorizontalAlignment.Right ? bounds.Right - w : bounds.X;
            int y(Size s) => Content1VerticalAlignment == ItemVerticalAlignment.Center ? bounds.Y + (bounds.Height - s.Height) / 2
                : Content1VerticalAlignment == ItemVerticalAlignment.Bottom ? bounds.Bottom - s.Height : bounds.Y;
            content1Bounds = new Rectangle(new Point(x, y(content1Size)), content1Size);
            content2Bounds = content2Size.IsEmpty ? Rectangle.Empty : new Rectangle(new Point(content1Bounds.Right + HorizontalIndent, y(content2Size)), content2Size);
        }
    }
}

namespace DevExpress.XtraGrid.Views.Tile
{
    public partial class TileViewOptionsTiles
    {
        public Size ItemSize { get; set; } = new Size(248, 120);
    }
    /// <summary>A grid view that shows rows as tiles: its tile size options and the tile control view info.</summary>
    public partial class TileView : DevExpress.XtraGrid.Views.Base.ColumnView, DevExpress.XtraEditors.ITileControl
    {
        int updates;
        public TileViewOptionsTiles OptionsTiles { get; } = new TileViewOptionsTiles();
        public DevExpress.XtraEditors.TileControlProperties Properties { get; } = new DevExpress.XtraEditors.TileControlProperties();
        DevExpress.XtraEditors.TileControlViewInfo viewInfo;
        public DevExpress.XtraEditors.ITileControl GetViewInfo() => this;
        public DevExpress.XtraEditors.TileControlViewInfo ViewInfo => viewInfo ?? (viewInfo = new DevExpress.XtraEditors.TileControlViewInfo(this));
        public DevExpress.Utils.Drawing.Animation.ISupportXtraAnimation AnimationHost => new DevExpress.XtraEditors.TileAnimationHost(GridControl);
        public event MouseEventHandler MouseMove;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public void BeginUpdate() => updates++;
        public void EndUpdate() { if (updates > 0 && --updates == 0) OnPropertiesChanged(); }
        public void OnPropertiesChanged() { if (updates == 0) { OptionsTiles.ItemSize = new Size(Properties.LargeItemWidth, Properties.ItemSize); Invalidate(); } }
        public void Invalidate() => GridControl?.Invalidate();
    }
}
