// Stand-in for DevExpress (WinForms part): DevExpress.XtraBars (+ Docking, Ribbon). A BarManager shows each bar as a
// ToolStrip in its dock control and each PopupMenu as a context menu; items keep caption, state and visibility in step
// with what they show, and raise ItemClick.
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
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }

    public partial class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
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
        public int ImageIndex { get; set; } = -1;
    }

    /// <summary>A command of a bar or menu; each place it shows is kept in step with it.</summary>
    public partial class BarItem : Component
    {
        string caption = ""; bool enabled = true; BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Shown = new List<ToolStripItem>();
        public BarItem() { ImageOptions = new BarItemImageOptions { Owner = this }; }
        public string Name { get; set; }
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
        public object Tag { get; set; }
        public object Category { get; set; }
        public BarManager Manager { get; set; }
        public DevExpress.Utils.KeyShortcut ItemShortcut { get; set; }
        public AppearanceObject ItemAppearance { get; } = new AppearanceObject();
        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;
        public void PerformClick() => OnClick(null);
        internal virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(this, e);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(this, e);
        }
        bool IsVisible => visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime;
        /// <summary>Shows the item in a tool strip or menu.</summary>
        internal virtual ToolStripItem CreateStripItem(bool inMenu)
        {
            var t = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            t.Click += (s, e) => OnClick(new BarItemLink(this));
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
        public BarItemLinkCollection Links => new BarItemLinkCollection { new BarItemLink(this) };
    }
    public partial class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; manager?.Items.Add(this); }
        public BarButtonStyle ButtonStyle { get; set; }
        public bool AllowAllUp { get; set; }
        public bool Down { get; set; }
        public object DropDownControl { get; set; }
    }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    public partial class BarLargeButtonItem : BarButtonItem { }
    public partial class BarStaticItem : BarItem
    {
        internal override ToolStripItem CreateStripItem(bool inMenu) => Track(new ToolStripLabel());
        public bool AutoSize { get; set; }
        public int Width { get; set; }
        public StringAlignment TextAlignment { get; set; }
    }
    public partial class BarCheckItem : BarItem
    {
        bool isChecked;
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; Sync(); CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public CheckBoxVisibility CheckBoxVisibility { get; set; }
        public int GroupIndex { get; set; }
        public event ItemClickEventHandler CheckedChanged;
        internal override void OnClick(BarItemLink link) { Checked = !Checked; base.OnClick(link); }
        internal override void ApplyTo(ToolStripItem t)
        {
            base.ApplyTo(t);
            if (t is ToolStripButton b) b.Checked = isChecked;
            if (t is ToolStripMenuItem m) m.Checked = isChecked;
        }
    }
    public enum CheckBoxVisibility { None, BeforeText, AfterText }
    public partial class BarSubItem : BarItem
    {
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks => LinksPersistInfo.ToLinks();
        public void AddItem(BarItem item) => LinksPersistInfo.Add(new LinkPersistInfo(item));
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        internal override ToolStripItem CreateStripItem(bool inMenu)
        {
            var t = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            foreach (var l in LinksPersistInfo.Cast<LinkPersistInfo>().Where(l => l.Item != null))
            {
                if (l.BeginGroup && t.DropDownItems.Count > 0) t.DropDownItems.Add(new ToolStripSeparator());
                t.DropDownItems.Add(l.Item.CreateStripItem(true));
            }
            return Track(t);
        }
    }
    /// <summary>An editor on a bar: the repository item is shown as its editor.</summary>
    public partial class BarEditItem : BarItem
    {
        object editValue;
        public RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; } = 100;
        public int EditHeight { get; set; }
        public event EventHandler EditValueChanged;
        public object EditValue
        {
            get => editValue;
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                foreach (var h in Shown.OfType<ToolStripControlHost>()) SetEditorValue(h.Control, value);
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        static void SetEditorValue(Control c, object value)
        {
            if (c is TextEdit t) t.EditValue = value;
            else if (c is CheckEdit k) k.EditValue = value;
        }
        internal override ToolStripItem CreateStripItem(bool inMenu)
        {
            Control editor;
            switch (Edit)
            {
                case RepositoryItemCheckEdit _: editor = new CheckEdit(); break;
                case RepositoryItemCheckedComboBoxEdit _: editor = new CheckedComboBoxEdit(); break;
                case RepositoryItemLookUpEdit _: editor = new LookUpEdit(); break;
                case RepositoryItemDateEdit _: editor = new DateEdit(); break;
                case RepositoryItemComboBox _: editor = new ComboBoxEdit(); break;
                case RepositoryItemSpinEdit _: editor = new SpinEdit(); break;
                default: editor = new TextEdit(); break;
            }
            if (editor is TextEdit te)
            {
                te.Properties.Assign(Edit);
                te.EditValue = editValue;
                te.EditValueChanged += (s, e) => EditValue = te.EditValue;
            }
            else if (editor is CheckEdit ce)
            {
                ce.Properties.Assign(Edit);
                ce.Text = Caption;
                ce.EditValue = editValue;
                ce.EditValueChanged += (s, e) => EditValue = ce.EditValue;
            }
            editor.Width = EditWidth;
            editor.MinimumSize = new Size(EditWidth, 0);
            var host = new ToolStripControlHost(editor) { AutoSize = false, Width = EditWidth };
            if (!string.IsNullOrEmpty(Caption) && !(editor is CheckEdit)) host.ToolTipText = Caption;
            return Track(host);
        }
    }

    public partial class BarItemLink
    {
        public BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public string Caption => Item?.Caption;
        /// <summary>Shows a sub item's links as a menu at the mouse.</summary>
        public void ShowPopup() { if (Item is BarSubItem s) { var m = new ContextMenuStrip(); foreach (var l in s.LinksPersistInfo.Cast<LinkPersistInfo>()) m.Items.Add(l.Item.CreateStripItem(true)); m.Show(Control.MousePosition); } }
    }
    public partial class BarButtonItemLink : BarItemLink { public BarButtonItemLink(BarItem item) : base(item) { } }
    public partial class BarItemLinkCollection : List<BarItemLink>
    {
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = new BarItemLink(item) { BeginGroup = beginGroup }; Add(l); return l; }
    }

    public partial class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) : this(item) { BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool visible, bool mostRecentlyUsed, int width, Image glyph, BarItemPaintStyle paintStyle)
            : this(item, beginGroup) { }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
    }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8 }
    public partial class LinksInfo : CollectionBase
    {
        internal event EventHandler Changed;
        public LinkPersistInfo this[int index] => (LinkPersistInfo)List[index];
        public int Add(LinkPersistInfo info) { int i = List.Add(info); Changed?.Invoke(this, EventArgs.Empty); return i; }
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) List.Add(i); Changed?.Invoke(this, EventArgs.Empty); }
        internal BarItemLinkCollection ToLinks() { var c = new BarItemLinkCollection(); foreach (LinkPersistInfo l in List) c.Add(l.Item, l.BeginGroup); return c; }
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
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowRename { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool DrawDragBorder { get; set; } = true;
        public bool MultiLine { get; set; }
        public bool UseWholeRow { get; set; }
        public bool AutoPopupMode { get; set; }
        public bool DrawSizeGrip { get; set; }
        public bool AllowCollapse { get; set; }
    }

    /// <summary>A tool bar: shown as a ToolStrip in the manager's dock control (or its standalone dock control).</summary>
    public partial class Bar
    {
        public Bar() { LinksPersistInfo.Changed += (s, e) => Manager?.RebuildBar(this); }
        public Bar(BarManager manager) : this() { Manager = manager; }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks => LinksPersistInfo.ToLinks();
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public BarManager Manager { get; set; }
        public bool Visible { get => Strip?.Visible ?? true; set { if (Strip != null) Strip.Visible = value; } }
        public Point FloatLocation { get; set; }
        public void AddItem(BarItem item) => LinksPersistInfo.Add(new LinkPersistInfo(item));
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        internal ToolStrip Strip;
    }

    public partial class BarCollection : CollectionBase
    {
        readonly BarManager owner;
        internal BarCollection(BarManager owner) { this.owner = owner; }
        public Bar this[int index] => (Bar)List[index];
        public Bar this[string name] => List.Cast<Bar>().FirstOrDefault(b => b.BarName == name);
        public int Add(Bar bar) { bar.Manager = owner; return List.Add(bar); }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
    }
    public partial class BarItems : CollectionBase
    {
        readonly BarManager owner;
        internal BarItems(BarManager owner) { this.owner = owner; }
        public BarItem this[int index] => (BarItem)List[index];
        public int Add(BarItem item) { item.Manager = owner; return List.Add(item); }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
    }
    public partial class BarDockControls : CollectionBase
    {
        readonly BarManager owner;
        internal BarDockControls(BarManager owner) { this.owner = owner; }
        public BarDockControl this[int index] => (BarDockControl)List[index];
        public int Add(BarDockControl control) { control.Manager = owner; return List.Add(control); }
        public void AddRange(BarDockControl[] controls) { foreach (var c in controls) Add(c); }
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
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool ShowFullMenus { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public object Controller { get; set; }
        public event ItemClickEventHandler ItemClick;
        internal void RaiseItemClick(BarItem item, ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; foreach (Bar b in Bars) RebuildBar(b); }
        public void BeginUpdate() => BeginInit();
        public void EndUpdate() => EndInit();
        public int GetNewItemId() => MaxItemId++;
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
        public BarManager GetController() => this;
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
    public partial class StandaloneBarDockControl : BarDockControl
    {
        public bool AutoSize2 { get; set; }
        public bool AutoSizeInLayoutControl { get; set; }
    }

    /// <summary>A context menu of bar items.</summary>
    public partial class PopupMenu : Component, ISupportInitialize
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public PopupMenu(BarManager manager) { Manager = manager; }
        public string Name { get; set; }
        public BarManager Manager { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks => LinksPersistInfo.ToLinks();
        public bool Visible => menu != null && menu.Visible;
        ContextMenuStrip menu;
        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public void AddItem(BarItem item) => LinksPersistInfo.Add(new LinkPersistInfo(item));
        public void AddItems(BarItem[] items) { foreach (var i in items) AddItem(i); }
        public void ClearLinks() => LinksPersistInfo.Clear();
        /// <summary>Shows the menu at a screen point.</summary>
        public void ShowPopup(Point screenPoint)
        {
            var c = new CancelEventArgs();
            BeforePopup?.Invoke(this, c);
            if (c.Cancel) return;
            menu?.Dispose();
            menu = new ContextMenuStrip();
            LinksPersistInfo.Fill(menu.Items, true);
            menu.Closed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            menu.Show(screenPoint);
            Popup?.Invoke(this, EventArgs.Empty);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) => ShowPopup(screenPoint);
        public void HidePopup() => menu?.Close();
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Docking
{
    public enum DockVisibility { Visible, Hidden, AutoHide }
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }

    public partial class DockManager : Component, ISupportInitialize
    {
        public DockManager() { }
        public DockManager(IContainer container) { container?.Add(this); }
        public ContainerControl Form { get; set; }
        public List<DockPanel> RootPanels { get; } = new List<DockPanel>();
        public string[] TopZIndexControls { get; set; }
        public object DockingOptions { get; set; }
        public object Images { get; set; }
        public object MenuManager { get; set; }
        public DockPanel AddPanel(DockingStyle dock)
        {
            var p = new DockPanel { Dock = dock };
            RootPanels.Add(p);
            Form?.Controls.Add(p);
            return p;
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public partial class DockPanelOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowAutoHideButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
        public bool AllowFloating { get; set; } = true;
        public bool FloatOnDblClick { get; set; } = true;
        public bool AllowDockFill { get; set; } = true;
    }
    /// <summary>A docked panel of a form; hidden or shown through Visibility.</summary>
    public partial class DockPanel : Panel
    {
        DockVisibility visibility;
        public DockVisibility Visibility { get => visibility; set { visibility = value; Visible = value != DockVisibility.Hidden; } }
        public new DockingStyle Dock
        {
            get => base.Dock == DockStyle.Top ? DockingStyle.Top : base.Dock == DockStyle.Bottom ? DockingStyle.Bottom : base.Dock == DockStyle.Left ? DockingStyle.Left : base.Dock == DockStyle.Right ? DockingStyle.Right : base.Dock == DockStyle.Fill ? DockingStyle.Fill : DockingStyle.Float;
            set => base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
        }
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public Guid ID { get; set; }
        public Size OriginalSize { get; set; }
        public Size FloatSize { get; set; }
        public Point FloatLocation { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }
        public DockPanel SavedParent { get; set; }
        public ControlContainer ControlContainer => Controls.OfType<ControlContainer>().FirstOrDefault();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool DockedAsTabbedDocument { get; set; }
        public void Show() => Visibility = DockVisibility.Visible;
        public new void Hide() => Visibility = DockVisibility.Hidden;
        public void Close() => Visibility = DockVisibility.Hidden;
    }
    public partial class ControlContainer : Panel { }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>The status line under a ribbon; shown as a status strip of its items.</summary>
    public partial class RibbonStatusBar : StatusStrip
    {
        public RibbonControl Ribbon { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            foreach (var l in ItemLinks) Items.Add(l.Item.CreateStripItem(false));
        }
    }
    public partial class RibbonControl : MenuStrip
    {
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public RibbonStatusBar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public object ExpandCollapseItem { get; set; }
        public DevExpress.XtraBars.Ribbon.RibbonControlStyle RibbonStyle { get; set; }
        public bool ShowApplicationButton { get; set; }
        public bool ShowToolbarCustomizeItem { get; set; }
        public bool ShowPageHeadersMode { get; set; }
    }
    public enum RibbonControlStyle { Default, Office2007, Office2010, Office2013, Office2019 }
    public partial class RibbonPage { public string Text { get; set; } public string Name { get; set; } public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection(); }
    public partial class RibbonPageCollection : List<RibbonPage> { }
    public partial class RibbonPageGroup { public string Text { get; set; } public string Name { get; set; } public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(); public bool AllowTextClipping { get; set; } = true; public bool ShowCaptionButton { get; set; } = true; }
    public partial class RibbonPageGroupCollection : List<RibbonPageGroup> { }
}
