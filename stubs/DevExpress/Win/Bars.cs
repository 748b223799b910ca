// Stand-in for DevExpress (WinForms part): DevExpress.XtraBars (+ Docking, Ribbon). A BarManager shows each bar as a
// ToolStrip in its dock control, each PopupMenu as a context menu and a RibbonControl as one ToolStrip of its groups;
// items keep caption, state and visibility in step with what they show, and raise ItemClick.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInRuntime }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionGlyph }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }

    public partial class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItemLink link) { Link = link; }
        public ItemClickEventArgs(BarItem item, BarItemLink link) : this(link) { Item = item; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public partial class BarItemImageOptions
    {
        internal BarItem Owner;
        Image image;
        public Image Image { get => image; set { image = value; Owner?.Sync(); } }
        public Image LargeImage { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
    }

    /// <summary>A command of a bar or menu; each place it shows is kept in step with it.</summary>
    public partial class BarItem : Component
    {
        string caption = ""; bool enabled = true; BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Shown = new List<ToolStripItem>();
        public BarItem() { ImageOptions = new BarItemImageOptions { Owner = this }; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public string Caption { get => caption; set { caption = value ?? ""; Sync(); } }
        public bool Enabled { get => enabled; set { enabled = value; Sync(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Sync(); } }
        public BarItemImageOptions ImageOptions { get; }
        public Image Glyph { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public Image LargeGlyph { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public int Id { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public string Hint { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public BarManager Manager { get; set; }
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => OnClick(null);
        internal virtual void OnClick(BarItemLink link)
        {
            ItemClick?.Invoke(this, new ItemClickEventArgs(this, link));
        }
        bool IsVisible => visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime;
        /// <summary>Shows the item in a tool strip or menu.</summary>
        internal virtual ToolStripItem CreateStripItem(bool inMenu)
        {
            var t = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            // Each click passes a new, empty BarItemLink in this stub, unlike DevExpress, where
            // ItemClickEventArgs.Link is the link on the bar or menu that was actually clicked.
            t.Click += (s, e) => OnClick(new BarItemLink());
            return Track(t);
        }
        internal ToolStripItem Track(ToolStripItem t)
        {
            Shown.Add(t);
            t.Disposed += (s, e) => Shown.Remove(t);
            ApplyTo(t);
            return t;
        }
        internal virtual void ApplyTo(ToolStripItem t)
        {
            if (!(t is ToolStripControlHost)) t.Text = caption;
            t.Enabled = enabled;
            t.Available = IsVisible;
            t.ToolTipText = Hint ?? SuperTip?.ToString();
            t.Alignment = Alignment == BarItemLinkAlignment.Right ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            if (!(t is ToolStripControlHost))
            {
                t.Image = ImageOptions.Image;
                t.DisplayStyle = t.Image == null ? ToolStripItemDisplayStyle.Text : t is ToolStripMenuItem || PaintStyle == BarItemPaintStyle.CaptionGlyph || PaintStyle == BarItemPaintStyle.Standard && !string.IsNullOrEmpty(caption) ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Image;
            }
        }
        internal void Sync() { foreach (var t in Shown.ToList()) ApplyTo(t); }
    }
    public partial class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        /// <summary>An item of a manager (added to its items) with a caption.</summary>
        public BarButtonItem(BarManager manager, string caption) : this() { Caption = caption; manager?.Items.Add(this); }
    }
    public partial class BarStaticItem : BarItem
    {
        internal override ToolStripItem CreateStripItem(bool inMenu) => Track(new ToolStripLabel());
    }
    public partial class BarCheckItem : BarItem
    {
        bool isChecked;
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; Sync(); CheckedChanged?.Invoke(this, new ItemClickEventArgs(null)); } }
        public event ItemClickEventHandler CheckedChanged;
        internal override void OnClick(BarItemLink link) { Checked = !Checked; base.OnClick(link); }
        internal override void ApplyTo(ToolStripItem t)
        {
            base.ApplyTo(t);
            if (t is ToolStripButton b) b.Checked = isChecked;
            if (t is ToolStripMenuItem m) m.Checked = isChecked;
        }
    }
    /// <summary>An editor on a bar: the repository item is shown as its editor.</summary>
    public partial class BarEditItem : BarItem
    {
        object editValue;
        public RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; } = 100;
        public event EventHandler EditValueChanged;
        public object EditValue
        {
            get => editValue;
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                foreach (var h in Shown.OfType<ToolStripControlHost>()) ((TextEdit)h.Control).EditValue = value;
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        /// <summary>The code's bar editors are combo boxes; anything else shows as a text editor.</summary>
        internal override ToolStripItem CreateStripItem(bool inMenu)
        {
            // Only a combo box or a text editor is made here, unlike DevExpress, where the bar
            // shows the editor of whatever kind of repository item Edit holds.
            var editor = Edit is RepositoryItemComboBox ? new ComboBoxEdit() : new TextEdit();
            editor.Properties.Assign(Edit);
            editor.EditValue = editValue;
            editor.EditValueChanged += (s, e) => EditValue = editor.EditValue;
            editor.Width = EditWidth;
            editor.MinimumSize = new Size(EditWidth, 0);
            var host = new ToolStripControlHost(editor) { AutoSize = false, Width = EditWidth };
            if (!string.IsNullOrEmpty(Caption)) host.ToolTipText = Caption;
            return Track(host);
        }
    }

    public partial class BarItemLink
    {
        /// <summary>Only a sub item's link has a menu to show, and no sub item is made here.</summary>
        public void ShowPopup() { }
    }
    public partial class BarButtonItemLink : BarItemLink { }

    public partial class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) : this(item) { BeginGroup = beginGroup; }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
    }
    public partial class LinksInfo : CollectionBase
    {
        internal event EventHandler Changed;
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) List.Add(i); Changed?.Invoke(this, EventArgs.Empty); }
        /// <summary>Fills a tool strip or menu with the links' items.</summary>
        internal void Fill(ToolStripItemCollection target, bool inMenu)
        {
            foreach (LinkPersistInfo l in List)
            {
                if (l.Item == null) continue;
                if (l.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                target.Add(l.Item.CreateStripItem(inMenu));
            }
        }
    }

    public partial class OptionsBar
    {
        /// <summary>
        /// Of these options the stub reads only UseWholeRow; DevExpress also applies the others,
        /// for example MultiLine wrapping a bar's links onto more rows.
        /// </summary>
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowRename { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool DrawDragBorder { get; set; } = true;
        public bool MultiLine { get; set; }
        public bool UseWholeRow { get; set; }
    }

    /// <summary>A tool bar: shown as a ToolStrip in the manager's dock control (or its standalone dock control).</summary>
    public partial class Bar
    {
        public Bar() { LinksPersistInfo.Changed += (s, e) => Manager?.RebuildBar(this); }
        public string BarName { get; set; }
        public string Text { get; set; }
        /// <summary>
        /// DockCol and DockRow are not read in this stub, so bars stack in the order their strips
        /// are built, whereas DevExpress places each bar at its row and column.
        /// </summary>
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public BarManager Manager { get; set; }
        internal ToolStrip Strip;
    }

    public partial class BarCollection : CollectionBase
    {
        readonly BarManager owner;
        internal BarCollection(BarManager owner) { this.owner = owner; }
        public int Add(Bar bar) { bar.Manager = owner; return List.Add(bar); }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
    }
    public partial class BarItems : CollectionBase
    {
        readonly BarManager owner;
        internal BarItems(BarManager owner) { this.owner = owner; }
        public int Add(BarItem item) { item.Manager = owner; return List.Add(item); }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
    }
    public partial class BarDockControls : CollectionBase
    {
        readonly BarManager owner;
        internal BarDockControls(BarManager owner) { this.owner = owner; }
        public int Add(BarDockControl control) { control.Manager = owner; return List.Add(control); }
    }

    /// <summary>Holds the bars and items of a form or user control and shows the bars once initialized.</summary>
    public partial class BarManager : Component, ISupportInitialize
    {
        bool initializing;
        public BarManager() { Bars = new BarCollection(this); Items = new BarItems(this); DockControls = new BarDockControls(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public BarCollection Bars { get; }
        public BarItems Items { get; }
        public BarDockControls DockControls { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public Control Form { get; set; }
        public Bar MainMenu { get; set; }
        public int MaxItemId { get; set; }
        /// <summary>
        /// These flags change nothing in this stub; in DevExpress, AllowCustomization, for one,
        /// lets the user customize the bars at runtime.
        /// </summary>
        public bool DockingEnabled { get; set; } = true;
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; foreach (Bar b in Bars) RebuildBar(b); }
        /// <summary>Builds the ToolStrip of a bar in the dock control its DockStyle names.</summary>
        internal void RebuildBar(Bar bar)
        {
            if (initializing) return;
            Control host = bar.DockStyle == BarDockStyle.Standalone ? (Control)bar.StandaloneBarDockControl
                : DockControls.Cast<BarDockControl>().FirstOrDefault(d => d.Dock == ToDock(bar.DockStyle));
            if (host == null) return;
            if (bar.Strip == null)
            {
                bar.Strip = bar == MainMenu ? new MenuStrip() : new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
                bar.Strip.Dock = host.Dock == DockStyle.Bottom ? DockStyle.Bottom : DockStyle.Top;
                bar.Strip.Stretch = bar.OptionsBar.UseWholeRow;
                host.Controls.Add(bar.Strip);
            }
            bar.Strip.Items.Clear();
            bar.LinksPersistInfo.Fill(bar.Strip.Items, false);
            (host as BarDockControl)?.FitBars();
        }
        static DockStyle ToDock(BarDockStyle s) => s == BarDockStyle.Bottom ? DockStyle.Bottom : s == BarDockStyle.Left ? DockStyle.Left : s == BarDockStyle.Right ? DockStyle.Right : DockStyle.Top;
    }

    /// <summary>The strip along a side of the form that holds the bars docked there.</summary>
    public partial class BarDockControl : Panel
    {
        public BarDockControl() { Size = Size.Empty; }
        public BarManager Manager { get; set; }
        public bool IsVertical => Dock == DockStyle.Left || Dock == DockStyle.Right;
        internal void FitBars()
        {
            var strips = Controls.OfType<ToolStrip>().ToList();
            if (IsVertical) Width = strips.Count == 0 ? 0 : strips.Max(s => s.Width);
            else Height = strips.Sum(s => s.Height);
        }
    }
    public partial class StandaloneBarDockControl : BarDockControl { }

    /// <summary>A context menu of bar items.</summary>
    public partial class PopupMenu : Component, ISupportInitialize
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public string Name { get; set; }
        public BarManager Manager { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        ContextMenuStrip menu;
        /// <summary>Adds an item to the menu (after the items it has).</summary>
        public void AddItem(BarItem item) => LinksPersistInfo.AddRange(new[] { new LinkPersistInfo(item) });
        /// <summary>Shows the menu at a screen point.</summary>
        public void ShowPopup(Point screenPoint)
        {
            menu?.Dispose();
            menu = new ContextMenuStrip();
            LinksPersistInfo.Fill(menu.Items, true);
            menu.Show(screenPoint);
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Docking
{
    public enum DockVisibility { Visible, Hidden }
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }

    /// <summary>Keeps the form and its root panels; each DockPanel docks itself.</summary>
    public partial class DockManager : Component
    {
        public DockManager() { }
        public DockManager(IContainer container) { container?.Add(this); }
        public ContainerControl Form { get; set; }
        public DockPanelCollection RootPanels { get; } = new DockPanelCollection();
    }
    public partial class DockPanelCollection : CollectionBase
    {
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) List.Add(p); }
    }
    /// <summary>A docked panel of a form; hidden or shown through Visibility.</summary>
    public partial class DockPanel : Panel
    {
        /// <summary>
        /// Visibility can only be set here, and the enum above lacks the auto-hide state that
        /// DevExpress's DockVisibility has.
        /// </summary>
        public DockVisibility Visibility { set => Visible = value != DockVisibility.Hidden; }
        public new DockingStyle Dock
        {
            // Float gives DockStyle.None and leaves the panel where it is, unlike DevExpress,
            // which moves a floating panel into a window of its own.
            set => base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
        }
    }
    public partial class ControlContainer : Panel { }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>The status line under a ribbon: a plain status strip.</summary>
    public partial class RibbonStatusBar : StatusStrip
    {
        public RibbonControl Ribbon { get; set; }
    }

    /// <summary>A ribbon as one tool strip: each group of its pages is its caption and its items' buttons.</summary>
    public partial class RibbonControl : ToolStrip, ISupportInitialize
    {
        /// <summary>
        /// Pages get no tabs in this stub: every group of every page goes into one strip, built
        /// only in EndInit, whereas DevExpress shows each page on a tab of its own.
        /// </summary>
        public RibbonControl() { GripStyle = ToolStripGripStyle.Hidden; Dock = DockStyle.Top; }
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public RibbonStatusBar StatusBar { get; set; }
        public void BeginInit() { }
        public void EndInit()
        {
            Items.Clear();
            foreach (RibbonPage page in Pages)
                foreach (RibbonPageGroup group in page.Groups)
                {
                    if (Items.Count > 0) Items.Add(new ToolStripSeparator());
                    Items.Add(new ToolStripLabel(group.Text) { ForeColor = SystemColors.GrayText });
                    foreach (BarItem item in group.ItemLinks) Items.Add(item.CreateStripItem(false));
                }
        }
    }
    public partial class RibbonPage : Component
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection();
    }
    public partial class RibbonPageGroup : Component
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public RibbonPageGroupItemLinkCollection ItemLinks { get; } = new RibbonPageGroupItemLinkCollection();
    }
    public partial class RibbonPageCollection : CollectionBase
    {
        public void AddRange(RibbonPage[] pages) { foreach (var p in pages) List.Add(p); }
    }
    public partial class RibbonPageGroupCollection : CollectionBase
    {
        public void AddRange(RibbonPageGroup[] groups) { foreach (var g in groups) List.Add(g); }
    }
    public partial class RibbonPageGroupItemLinkCollection : CollectionBase
    {
        public void Add(BarItem item) => List.Add(item);
    }
}
