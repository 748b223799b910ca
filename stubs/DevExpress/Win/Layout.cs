// Stand-in for DevExpress (WinForms part): DevExpress.XtraLayout. LayoutControl places its items' controls where the
// designer put them, and stretches the layout with the control: free space goes to the stretchable rows and columns
// (those not held by an item of fixed size); a hidden item gives its room to its neighbours, and items of fixed size that do
// not fit keep their size, the layout scrolling. Items show their caption; tabbed groups show a tab strip of their shown
// pages and their selected page.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    /// <summary>
    /// Imitates the DevExpress layout types: each item keeps a designed location and size within
    /// its group, and LayoutControl stretches those rectangles over its client area. Hidden items'
    /// room is closed up, fixed-size spans keep their length, and any overflow scrolls. Captions,
    /// separators and group frames are drawn with plain WinForms labels and borders, and tabbed
    /// groups use a WinForms TabControl as their tab strip.
    /// </summary>
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }
    public partial struct Padding
    {
        public Padding(int all) : this(all, all, all, all) { }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, Custom }
    public enum TextAlignModeItem { UseParentOptions, AutoSize, CustomSize }

    public partial class OptionsTableLayoutItem { public int ColumnIndex { get; set; } public int RowIndex { get; set; } }
    public partial class OptionsCustomizationForm
    {
        public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; }
    }
    public partial class LayoutOptionsView
    {
        /// <summary>
        /// HighlightFocusedItem is only stored in this stub, and nothing marks the focused item;
        /// DevExpress highlights the layout item that holds focus when it is set.
        /// </summary>
        public bool HighlightFocusedItem { get; set; }
    }
    public partial class TabAppearance
    {
        public AppearanceObject HeaderActive { get; } = new AppearanceObject();
    }

    /// <summary>An item of a layout: its place in its group (Location, Size as designed) and visibility.</summary>
    public partial class BaseLayoutItem : Component, ISupportInitialize
    {
        LayoutVisibility visibility; string text = "";
        public string Name { get; set; }
        public string Text { get => text; set { text = value ?? ""; Relayout(); } }
        public string CustomizationFormText { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public int Width { get => Size.Width; set => Size = new Size(value, Size.Height); }
        public LayoutVisibility Visibility { get => visibility; set { visibility = value; Relayout(); } }
        public bool Visible => visibility != LayoutVisibility.Never && visibility != LayoutVisibility.OnlyInCustomization;
        public bool TextVisible { get; set; } = true;
        public Locations TextLocation { get; set; }
        public Size TextSize { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        /// <summary>
        /// TextAlignMode is only stored in this stub: a caption beside its control is always
        /// TextSize.Width wide when that is positive, else the label's preferred width. DevExpress
        /// sizes captions according to this mode.
        /// </summary>
        public TextAlignModeItem TextAlignMode { get; set; }
        public DevExpress.XtraLayout.Utils.Padding Padding { get; set; } = new DevExpress.XtraLayout.Utils.Padding(2);
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        /// <summary>
        /// AllowHotTrack is only stored in this stub, and nothing reacts to the mouse; DevExpress
        /// highlights the item under the pointer when it is set.
        /// </summary>
        public bool AllowHotTrack { get; set; } = true;
        public object Tag { get; set; }
        public OptionsTableLayoutItem OptionsTableLayoutItem { get; } = new OptionsTableLayoutItem();
        public LayoutControlGroup Parent { get; internal set; }
        public virtual LayoutControl Owner => Parent?.Owner;
        protected void Relayout() => Owner?.RequestLayout();
        public void BeginInit() { }
        public void EndInit() { }
        internal virtual bool FixedWidth => false;
        internal virtual bool FixedHeight => false;
    }

    public partial class LayoutControlItem : BaseLayoutItem
    {
        Control control;
        public LayoutControlItem() { }
        public Control Control { get => control; set { control = value; DesignHeight = 0; Relayout(); } }
        /// <summary>
        /// MinSize is only stored in this stub, and only MaxSize limits an item here; DevExpress
        /// keeps an item with Custom size constraints at least this large.
        /// </summary>
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        internal Label CaptionLabel;
        internal bool? Shown;
        internal int DesignHeight;
        internal override bool FixedWidth =>
            (SizeConstraintsType == SizeConstraintsType.Custom && MaxSize.Width > 0 && MaxSize.Width <= Size.Width) || (control != null && control.MaximumSize.Width > 0);
        internal override bool FixedHeight
        {
            get
            {
                if (SizeConstraintsType == SizeConstraintsType.Custom && MaxSize.Height > 0 && MaxSize.Height <= Size.Height) return true;
                if (control == null) return this is SimpleLabelItem || this is SimpleSeparator;
                if (control.MaximumSize.Height > 0) return true;
                if (control is DevExpress.XtraEditors.MemoEdit || control is DevExpress.XtraEditors.TokenEdit) return false;
                return control is TextBoxBase || control is ButtonBase || control is Label || control is ComboBox || control is DateTimePicker || control is DevExpress.XtraEditors.ProgressBarControl;
            }
        }
    }
    public partial class EmptySpaceItem : LayoutControlItem { }
    public partial class SimpleLabelItem : LayoutControlItem { }
    public partial class SimpleSeparator : LayoutControlItem { }
    public partial class SplitterItem : LayoutControlItem
    {
        /// <summary>
        /// Position is only stored in this stub, and the splitter cannot be dragged; in DevExpress,
        /// dragging a SplitterItem resizes the items on either side of it.
        /// </summary>
        public int Position { get; set; }
        public bool ShowSplitGlyph { get; set; }
        public bool IsVertical => Size.Height > Size.Width;
        internal override bool FixedWidth => IsVertical;
        internal override bool FixedHeight => !IsVertical;
    }

    public partial class LayoutGroupItemCollection : CollectionBase
    {
        readonly LayoutControlGroup owner;
        internal LayoutGroupItemCollection(LayoutControlGroup owner) { this.owner = owner; }
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) { i.Parent = owner; List.Add(i); } owner.Owner?.RequestLayout(); }
    }

    public partial class LayoutControlGroup : BaseLayoutItem
    {
        internal LayoutControl RootOwner;
        public LayoutControlGroup() { Items = new LayoutGroupItemCollection(this); }
        public LayoutGroupItemCollection Items { get; }
        public override LayoutControl Owner => RootOwner ?? Parent?.Owner ?? OwnerTab?.Owner;
        internal TabbedControlGroup OwnerTab;
        public bool GroupBordersVisible { get; set; } = true;
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; }
        public TabAppearance AppearanceTabPage { get; } = new TabAppearance();
        public AppearanceObject AppearanceGroup { get; } = new AppearanceObject();
        internal override bool FixedWidth => Items.Count > 0 && Items.Cast<BaseLayoutItem>().All(i => i.FixedWidth);
        internal override bool FixedHeight => Items.Count > 0 && Items.Cast<BaseLayoutItem>().All(i => i.FixedHeight);
    }

    public partial class LayoutTabPageChangedEventArgs : EventArgs { }
    public delegate void LayoutTabPageChangedEventHandler(object sender, LayoutTabPageChangedEventArgs e);

    public partial class TabbedGroupPageCollection : CollectionBase
    {
        readonly TabbedControlGroup owner;
        internal TabbedGroupPageCollection(TabbedControlGroup owner) { this.owner = owner; }
        public LayoutControlGroup this[int index] => (LayoutControlGroup)List[index];
        public void AddRange(BaseLayoutItem[] pages) { foreach (LayoutControlGroup p in pages) { p.OwnerTab = owner; List.Add(p); } owner.Owner?.RequestLayout(); }
    }

    /// <summary>Pages of layout groups under a tab strip; only the selected page's items show.</summary>
    public partial class TabbedControlGroup : BaseLayoutItem
    {
        LayoutControlGroup selected;
        internal TabControl Header;
        public TabbedControlGroup() { TabPages = new TabbedGroupPageCollection(this); }
        public TabbedGroupPageCollection TabPages { get; }
        public TabAppearance AppearanceTabPage { get; } = new TabAppearance();
        public event LayoutTabPageChangedEventHandler SelectedPageChanged;
        public LayoutControlGroup SelectedTabPage
        {
            get
            {
                // A hidden page is not shown as selected: the first page shown stands for it.
                if (selected != null && selected.Visible) return selected;
                return TabPages.Cast<LayoutControlGroup>().FirstOrDefault(p => p.Visible) ?? selected ?? (TabPages.Count > 0 ? TabPages[0] : null);
            }
            set
            {
                var prev = SelectedTabPage;
                if (value == prev && selected != null) return;
                selected = value;
                Relayout();
                if (value != prev) SelectedPageChanged?.Invoke(this, new LayoutTabPageChangedEventArgs());
            }
        }
        public bool ShowTabHeader { get; set; } = true;
        internal override bool FixedWidth => false;
        internal override bool FixedHeight => TabPages.Count > 0 && TabPages.Cast<BaseLayoutItem>().All(p => p.FixedHeight);
    }

    /// <summary>The container: places the items of Root over its client area.</summary>
    public partial class LayoutControl : ContainerControl, ISupportInitialize
    {
        LayoutControlGroup root;
        bool initializing, layingOut, headerSync;
        Size reach, rootMargin;
        readonly List<(Rectangle rect, string text, Font font)> groupFrames = new List<(Rectangle, string, Font)>();
        public LayoutControl() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }
        public LayoutControlGroup Root
        {
            // Root has only a setter in this stub, unlike DevExpress, where LayoutControl.Root can
            // also be read.
            set { root = value; if (value != null) value.RootOwner = this; RequestLayout(); }
        }
        /// <summary>
        /// AllowCustomization is only stored in this stub, which has no customization mode;
        /// DevExpress lets the user rearrange the layout at runtime when it is true.
        /// </summary>
        public bool AllowCustomization { get; set; } = true;
        public LayoutOptionsView OptionsView { get; } = new LayoutOptionsView();
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; RequestLayout(); }

        internal void RequestLayout() { if (!initializing && !layingOut && IsHandleCreated) PerformLayout(); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); PerformLayout(); }
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (initializing || layingOut || root == null) return;
            layingOut = true;
            Size before = AutoScrollMinSize, min;
            try
            {
                SuspendLayout();
                // What does not fit the client area scrolls: the layout is placed again over the size it needs, less the
                // scroll bars, which Mono puts over the client area.
                var view = ClientSize;
                var need = Place(view);
                bool across = need.Width > view.Width, down = need.Height > view.Height;
                if (across) view.Height -= SystemInformation.HorizontalScrollBarHeight;
                if (down) view.Width -= SystemInformation.VerticalScrollBarWidth;
                if (across || down) need = Place(new Size(across ? need.Width : view.Width, down ? need.Height : view.Height));
                min = new Size(need.Width > view.Width ? need.Width : 0, need.Height > view.Height ? need.Height : 0);
                if (before != min) AutoScrollMinSize = min;
                ResumeLayout(false);
                Invalidate();
            }
            finally { layingOut = false; }
            // The scroll bars follow the controls as now placed.
            if (min != Size.Empty || before != min) base.OnLayout(e);
        }
        Size Place(Size size)
        {
            groupFrames.Clear();
            reach = Size.Empty;
            PlaceGroup(root, new Rectangle(AutoScrollPosition, size), true, true);
            return reach + rootMargin;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var f in groupFrames)
            {
                ControlPaint.DrawBorder(e.Graphics, f.rect, SystemColors.ControlDark, ButtonBorderStyle.Solid);
                if (!string.IsNullOrEmpty(f.text)) TextRenderer.DrawText(e.Graphics, f.text, f.font ?? Font, new Point(f.rect.X + 6, f.rect.Y + 4), ForeColor);
            }
        }

        /// <summary>Places a group in a rectangle: its frame, then its items over the content area.</summary>
        void PlaceGroup(LayoutControlGroup g, Rectangle rect, bool shown, bool isRoot)
        {
            var items = g.Items.Cast<BaseLayoutItem>().ToList();
            var design = Extent(items);
            var size = g.Size.IsEmpty ? design + new Size(isRoot ? 20 : 0, isRoot ? 20 : 0) : g.Size;
            bool framed = !isRoot && g.OwnerTab == null && g.GroupBordersVisible;
            int mx = Math.Max(0, (size.Width - design.Width) / 2), my = Math.Max(0, size.Height - design.Height);
            int top = framed && g.TextVisible ? Math.Max(0, my - mx) : my / 2, bottom = my - top;
            if (framed && shown && g.Visible) groupFrames.Add((rect, g.TextVisible ? g.Text : "", g.AppearanceGroup.Options.UseFont ? g.AppearanceGroup.Font : null));
            var content = new Rectangle(rect.X + mx, rect.Y + top, Math.Max(0, rect.Width - 2 * mx), Math.Max(0, rect.Height - top - bottom));
            if (isRoot) rootMargin = new Size(mx, bottom);
            PlaceItems(items, design, content, shown && g.Visible);
        }
        static Size Extent(List<BaseLayoutItem> items) =>
            new Size(items.Select(i => i.Location.X + i.Size.Width).DefaultIfEmpty(0).Max(), items.Select(i => i.Location.Y + i.Size.Height).DefaultIfEmpty(0).Max());

        /// <summary>Maps the items' designed rectangles onto the content area, stretching the stretchable spans.</summary>
        void PlaceItems(List<BaseLayoutItem> items, Size design, Rectangle content, bool shown)
        {
            var rects = items.ToDictionary(i => i, i => new Rectangle(i.Location, i.Size));
            var laid = items.Where(i => i.Visible).ToList();
            if (laid.Count < items.Count) Collapse(laid, rects, new Rectangle(Point.Empty, design));
            var mapX = Axis(laid, design.Width, content.Width, i => rects[i].X, i => rects[i].Width, i => i.FixedWidth);
            var mapY = Axis(laid, design.Height, content.Height, i => rects[i].Y, i => rects[i].Height, i => i.FixedHeight);
            foreach (var i in items)
            {
                int x0 = mapX(rects[i].X), x1 = mapX(rects[i].Right), y0 = mapY(rects[i].Y), y1 = mapY(rects[i].Bottom);
                var r = new Rectangle(content.X + x0, content.Y + y0, Math.Max(0, x1 - x0), Math.Max(0, y1 - y0));
                bool visible = shown && i.Visible;
                switch (i)
                {
                    case LayoutControlGroup grp: PlaceGroup(grp, r, visible, false); break;
                    case TabbedControlGroup tab: PlaceTabs(tab, r, visible); break;
                    case LayoutControlItem item: PlaceItem(item, r, visible); break;
                }
            }
        }
        static Func<int, int> Axis(List<BaseLayoutItem> items, int design, int actual, Func<BaseLayoutItem, int> pos, Func<BaseLayoutItem, int> len, Func<BaseLayoutItem, bool> isFixed)
        {
            var edges = items.SelectMany(i => new[] { pos(i), pos(i) + len(i) }).Append(0).Append(design).Distinct().OrderBy(v => v).ToArray();
            var flexible = new bool[Math.Max(0, edges.Length - 1)];
            int flexLength = 0;
            for (int k = 0; k < flexible.Length; k++)
            {
                int a = edges[k], b = edges[k + 1];
                flexible[k] = !items.Any(i => isFixed(i) && pos(i) <= a && b <= pos(i) + len(i));
                if (flexible[k]) flexLength += b - a;
            }
            int extra = actual - design;
            var mapped = new double[edges.Length];
            for (int k = 1; k < edges.Length; k++)
            {
                double d = edges[k] - edges[k - 1];
                if (flexible[k - 1] && flexLength > 0) d = Math.Max(0, d + extra * d / flexLength);
                mapped[k] = mapped[k - 1] + d;
            }
            return v => { int k = Array.BinarySearch(edges, v); return k >= 0 ? (int)Math.Round(mapped[k]) : v; };
        }
        /// <summary>Closes up the room of hidden items: the visible items' rectangles, cut into the rows (else the columns) they
        /// stand in, each row laid out the same way inside, close up from the area's start and stretch over it again.</summary>
        static void Collapse(List<BaseLayoutItem> items, Dictionary<BaseLayoutItem, Rectangle> rects, Rectangle area)
        {
            foreach (bool rows in new[] { true, false })
            {
                Func<Rectangle, int> start = r => rows ? r.Y : r.X, end = r => rows ? r.Bottom : r.Right;
                int from = rows ? area.Y : area.X, length = rows ? area.Height : area.Width, last = int.MinValue;
                var bands = new List<List<BaseLayoutItem>>();
                foreach (var i in items.OrderBy(i => start(rects[i])))
                {
                    if (start(rects[i]) >= last) bands.Add(new List<BaseLayoutItem>());
                    bands[bands.Count - 1].Add(i);
                    last = Math.Max(last, end(rects[i]));
                }
                if (bands.Count == 0 || bands.Count == 1 && start(rects[bands[0][0]]) == from && last == from + length) continue;
                int at = from;
                foreach (var band in bands)
                {
                    int b0 = band.Min(i => start(rects[i])), b1 = band.Max(i => end(rects[i]));
                    foreach (var i in band) rects[i] = rows ? new Rectangle(rects[i].X, rects[i].Y + at - b0, rects[i].Width, rects[i].Height) : new Rectangle(rects[i].X + at - b0, rects[i].Y, rects[i].Width, rects[i].Height);
                    Collapse(band, rects, rows ? new Rectangle(area.X, at, area.Width, b1 - b0) : new Rectangle(at, area.Y, b1 - b0, area.Height));
                    at += b1 - b0;
                }
                var map = Axis(items, at - from, length, i => start(rects[i]) - from, i => end(rects[i]) - start(rects[i]), i => rows ? i.FixedHeight : i.FixedWidth);
                foreach (var i in items)
                {
                    var r = rects[i];
                    int a = from + map(start(r) - from), b = from + map(end(r) - from);
                    rects[i] = rows ? new Rectangle(r.X, a, r.Width, b - a) : new Rectangle(a, r.Y, b - a, r.Height);
                }
                return;
            }
        }
        void PlaceTabs(TabbedControlGroup tab, Rectangle rect, bool shown)
        {
            var pages = tab.TabPages.Cast<LayoutControlGroup>().ToList();
            // A hidden page has no tab.
            Func<List<LayoutControlGroup>> tabbed = () => tab.TabPages.Cast<LayoutControlGroup>().Where(p => p.Visible).ToList();
            if (tab.Header == null)
            {
                tab.Header = new TabControl { TabStop = false };
                tab.Header.SelectedIndexChanged += (s, e) => { var h = (TabControl)s; var t = tabbed(); if (!headerSync && h.SelectedIndex >= 0 && h.SelectedIndex < t.Count) tab.SelectedTabPage = t[h.SelectedIndex]; };
                Controls.Add(tab.Header);
            }
            var header = tab.Header;
            var shownPages = tabbed();
            if (header.TabPages.Count != shownPages.Count || shownPages.Where((p, k) => header.TabPages[k].Text != p.Text).Any())
            {
                headerSync = true;
                header.TabPages.Clear();
                foreach (var p in shownPages) header.TabPages.Add(new TabPage(p.Text));
                headerSync = false;
            }
            var design = new Size(pages.Select(p => p.Size.Width).DefaultIfEmpty(0).Max(), pages.Select(p => p.Size.Height).DefaultIfEmpty(0).Max());
            int mx = Math.Max(0, (tab.Size.Width - design.Width) / 2), top = Math.Max(24, tab.Size.Height - design.Height - mx);
            var selected = tab.SelectedTabPage;
            bool visible = shown && tab.Visible && pages.Count > 0;
            header.Visible = visible && tab.ShowTabHeader;
            header.SetBounds(rect.X, rect.Y, rect.Width, Math.Min(rect.Height, top - 2));
            int index = shownPages.IndexOf(selected);
            if (index >= 0 && header.SelectedIndex != index) header.SelectedIndex = index;
            var content = new Rectangle(rect.X + mx, rect.Y + top, Math.Max(0, rect.Width - 2 * mx), Math.Max(0, rect.Height - top - mx));
            foreach (var p in pages) PlaceGroup(p, content, visible && p == selected, false);
            groupFrames.Add((new Rectangle(rect.X, rect.Y + top - 4, rect.Width, Math.Max(0, rect.Height - top + 4)), "", null));
            if (!visible) groupFrames.RemoveAt(groupFrames.Count - 1);
        }
        void PlaceItem(LayoutControlItem item, Rectangle rect, bool shown)
        {
            if (shown) reach = new Size(Math.Max(reach.Width, rect.Right - AutoScrollPosition.X), Math.Max(reach.Height, rect.Bottom - AutoScrollPosition.Y));
            var pad = item.Padding;
            var r = new Rectangle(rect.X + pad.Left, rect.Y + pad.Top, Math.Max(0, rect.Width - pad.Left - pad.Right), Math.Max(0, rect.Height - pad.Top - pad.Bottom));
            bool caption = item.TextVisible && !string.IsNullOrEmpty(item.Text) && !(item is EmptySpaceItem) && !(item is SplitterItem);
            if (caption || item is SimpleSeparator)
            {
                if (item.CaptionLabel == null) { item.CaptionLabel = new Label { AutoSize = false, AutoEllipsis = true }; Controls.Add(item.CaptionLabel); }
                var label = item.CaptionLabel;
                label.Text = item is SimpleSeparator ? "" : item.Text;
                if (item.AppearanceItemCaption.Options.UseFont) label.Font = item.AppearanceItemCaption.Font;
                if (!item.AppearanceItemCaption.ForeColor.IsEmpty) label.ForeColor = item.AppearanceItemCaption.ForeColor;
                if (item is SimpleSeparator) { label.BorderStyle = BorderStyle.Fixed3D; label.SetBounds(r.X, r.Y + r.Height / 2, r.Width, 2); }
                else if (item.Control == null) label.SetBounds(r.X, r.Y, r.Width, r.Height);
                else if (item.TextLocation == Locations.Top)
                {
                    int h = Math.Max(item.TextSize.Height, label.PreferredHeight);
                    label.SetBounds(r.X, r.Y, r.Width, h);
                    r = new Rectangle(r.X, r.Y + h + 3, r.Width, Math.Max(0, r.Height - h - 3));
                }
                else
                {
                    int w = item.TextSize.Width > 0 ? item.TextSize.Width : label.PreferredWidth;
                    label.TextAlign = ContentAlignment.MiddleLeft;
                    label.SetBounds(r.X, r.Y, w, Math.Min(r.Height, Math.Max(20, item.Control.Height)));
                    int d = w + item.TextToControlDistance;
                    r = new Rectangle(r.X + d, r.Y, Math.Max(0, r.Width - d), r.Height);
                }
                label.Visible = shown;
            }
            else if (item.CaptionLabel != null) item.CaptionLabel.Visible = false;
            var c = item.Control;
            if (c == null) return;
            if (c.Parent == null) Controls.Add(c);
            // A control is no taller than its item allows: a Custom item's MaxSize (less its padding), else a control of one
            // line its designed height. It keeps the item's top; the rest of a taller item stays empty.
            if (item.DesignHeight == 0) item.DesignHeight = c.Height;
            int most = item.SizeConstraintsType == SizeConstraintsType.Custom ? item.MaxSize.Height - pad.Top - pad.Bottom : item.FixedHeight ? item.DesignHeight : 0;
            if (c.Parent == this) c.SetBounds(r.X, r.Y, r.Width, most > 0 ? Math.Min(r.Height, most) : r.Height);
            // The first pass only hides; later passes apply changes, so a control the code hid itself stays hidden.
            if (item.Shown != shown) { if (!shown || item.Shown != null) c.Visible = shown; item.Shown = shown; }
        }
    }
}
