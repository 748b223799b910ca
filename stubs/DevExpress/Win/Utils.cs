// Stand-in for DevExpress (WinForms part): DevExpress.Utils, DevExpress.Utils.Menu/Win and DevExpress.Data, as the
// VB parts use them. Appearance objects hold what the designers set and apply font and colours.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Locations { Default, Top, Bottom, Left, Right }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum ToolTipAnchor { Default, Cursor, Object }
    public enum EditorShowMode { Default, MouseDown, MouseUp, Click }

    public partial class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; set; }
        public static readonly KeyShortcut Empty = new KeyShortcut();
    }

    public partial class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        /// <summary>Formats a value the way the column or editor shows it.</summary>
        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (FormatType != FormatType.None && !string.IsNullOrEmpty(FormatString) && value is IFormattable f)
                return FormatString.Contains("{") ? string.Format(FormatString, value) : f.ToString(FormatString, null);
            return Convert.ToString(value);
        }
    }

    /// <summary>Which settings of an appearance are in use; each change is told to the handlers of Changed.</summary>
    public partial class AppearanceOptions : INotifyPropertyChanged
    {
        bool useFont, useForeColor, useBackColor, useTextOptions;
        DevExpress.Utils.Controls.BaseOptionChangedEventHandler changed;
        public virtual bool UseFont { get => useFont; set { if (useFont != value) { useFont = value; OnOptionChanged(nameof(UseFont), !value, value); } } }
        public bool UseForeColor { get => useForeColor; set { if (useForeColor != value) { useForeColor = value; OnOptionChanged(nameof(UseForeColor), !value, value); } } }
        public bool UseBackColor { get => useBackColor; set { if (useBackColor != value) { useBackColor = value; OnOptionChanged(nameof(UseBackColor), !value, value); } } }
        public bool UseTextOptions { get => useTextOptions; set { if (useTextOptions != value) { useTextOptions = value; OnOptionChanged(nameof(UseTextOptions), !value, value); } } }
        public event DevExpress.Utils.Controls.BaseOptionChangedEventHandler Changed { add => AddChangedCoreHandler(value); remove => RemoveChangedCoreHandler(value); }
        public event PropertyChangedEventHandler PropertyChanged;
        void OnOptionChanged(string name, object oldValue, object newValue)
        {
            RaisePropertyChanged(name);
            RaiseOnChanged(new DevExpress.Utils.Controls.BaseOptionChangedEventArgs(name, oldValue, newValue));
        }
        protected virtual void RaiseOnChanged(DevExpress.Utils.Controls.BaseOptionChangedEventArgs e) => changed?.Invoke(this, e);
        protected virtual void RaisePropertyChanged(string propertyName) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        protected virtual void AddChangedCoreHandler(DevExpress.Utils.Controls.BaseOptionChangedEventHandler handler) => changed += handler;
        protected virtual void RemoveChangedCoreHandler(DevExpress.Utils.Controls.BaseOptionChangedEventHandler handler) => changed -= handler;
        public virtual void Assign(AppearanceOptions source)
        {
            if (source == null) return;
            UseFont = source.UseFont; UseForeColor = source.UseForeColor; UseBackColor = source.UseBackColor; UseTextOptions = source.UseTextOptions;
        }
    }

    public enum HKeyPrefix { Default, None, Show, Hide }
    public partial class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
        public HKeyPrefix HotkeyPrefix { get; set; }
    }

    /// <summary>Font and colours a control, a grid cell or a caption is shown with.</summary>
    [Editor("DevExpress.Utils.Design.AppearanceObjectUITypeEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public partial class AppearanceObject : ICloneable
    {
        Font font; Color foreColor, backColor;
        public AppearanceObject() { Options = CreateOptions(); }
        public AppearanceObject(DevExpress.Utils.Controls.IAppearanceOwner owner, bool reserved) : this() { Owner = owner; }
        [Browsable(false)] public DevExpress.Utils.Controls.IAppearanceOwner Owner { get; }
        public event EventHandler Changed;
        /// <summary>The font an appearance shows with while none is set.</summary>
        public static Font DefaultFont { get; set; } = SystemFonts.DefaultFont;
        /// <summary>An appearance with nothing set.</summary>
        public static AppearanceObject EmptyAppearance { get; } = new AppearanceObject();
        public AppearanceOptions Options { get; }
        protected virtual AppearanceOptions CreateOptions() => new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Font Font { get => font ?? DefaultFont; set { font = value == null ? null : CheckFont(value); Options.UseFont = value != null; OnChanged(); } }
        [Editor("DevExpress.Utils.Design.DXForeSkinColorEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = !value.IsEmpty; OnPaintChanged(); OnChanged(); } }
        [Editor("DevExpress.Utils.Design.DXBackSkinColorEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = !value.IsEmpty; OnPaintChanged(); OnChanged(); } }
        /// <summary>The font size relative to the default font (points).</summary>
        [DefaultValue(0)]
        public int FontSizeDelta { get => font == null ? 0 : (int)Math.Round(font.Size - DefaultFont.Size); set => Font = new Font(DefaultFont.FontFamily, DefaultFont.Size + value, FontStyleDelta); }
        [DefaultValue(FontStyle.Regular)]
        public FontStyle FontStyleDelta { get => font?.Style ?? FontStyle.Regular; set => Font = new Font(Font.FontFamily, Font.Size, value); }
        protected virtual Font CheckFont(Font font) => font;
        protected virtual void OnPaintChanged() { }
        protected virtual void OnSizeChanged() { }
        protected virtual void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        public virtual void Assign(AppearanceObject source)
        {
            if (source == null) return;
            font = source.font; foreColor = source.foreColor; backColor = source.backColor;
            Options.Assign(source.Options);
            TextOptions.HAlignment = source.TextOptions.HAlignment; TextOptions.VAlignment = source.TextOptions.VAlignment;
            TextOptions.WordWrap = source.TextOptions.WordWrap; TextOptions.HotkeyPrefix = source.TextOptions.HotkeyPrefix;
            OnSizeChanged();
            OnChanged();
        }
        public virtual void Reset() => Assign(EmptyAppearance);
        /// <summary>The size of a text in the appearance's font (wrapped at a width, where one is given).</summary>
        public SizeF CalcTextSize(GraphicsCache cache, string text, int width)
            => cache.Graphics.MeasureString(text ?? "", Font, width > 0 ? width : int.MaxValue);
        public virtual object Clone()
        {
            var copy = (AppearanceObject)Activator.CreateInstance(GetType());
            copy.Assign(this);
            return copy;
        }
        /// <summary>Applies the set font and colours to a control (and the alignment to a label or text box).</summary>
        internal void ApplyTo(Control c)
        {
            if (font != null) c.Font = font;
            if (!foreColor.IsEmpty) c.ForeColor = foreColor;
            if (!backColor.IsEmpty) c.BackColor = backColor;
            var h = TextOptions.HAlignment;
            if (c is TextBox t && h != HorzAlignment.Default)
                t.TextAlign = h == HorzAlignment.Far ? HorizontalAlignment.Right : h == HorzAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            if (c is Label l && (h != HorzAlignment.Default || TextOptions.VAlignment != VertAlignment.Default))
                l.TextAlign = ToContentAlignment(h, TextOptions.VAlignment);
        }
        internal static ContentAlignment ToContentAlignment(HorzAlignment h, VertAlignment v)
        {
            int col = h == HorzAlignment.Far ? 2 : h == HorzAlignment.Center ? 1 : 0;
            int row = v == VertAlignment.Bottom ? 2 : v == VertAlignment.Top ? 0 : 1;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
        /// <summary>Binds the appearance to a control: every later change is applied to it.</summary>
        internal AppearanceObject Bind(Control c) { Changed += (s, e) => ApplyTo(c); return this; }
    }

    public partial class SerializableAppearanceObject : AppearanceObject { }

    public partial class ToolTipItem
    {
        public string Text { get; set; }
        public int LeftIndent { get; set; }
    }
    public partial class ToolTipTitleItem : ToolTipItem { }
    public partial class ToolTipItemCollection : List<ToolTipItem>
    {
        public ToolTipItem Add(string text) { var item = new ToolTipItem { Text = text }; Add(item); return item; }
    }
    /// <summary>The title and text a super tip is set up from.</summary>
    public partial class SuperToolTipSetupArgs
    {
        public ToolTipTitleItem Title { get; } = new ToolTipTitleItem();
        public ToolTipItem Contents { get; } = new ToolTipItem();
    }
    public partial class SuperToolTip
    {
        public ToolTipItemCollection Items { get; } = new ToolTipItemCollection();
        public void Setup(SuperToolTipSetupArgs args)
        {
            Items.Clear();
            if (!string.IsNullOrEmpty(args.Title.Text)) Items.Add(args.Title);
            if (!string.IsNullOrEmpty(args.Contents.Text)) Items.Add(args.Contents);
        }
        public override string ToString() => string.Join(Environment.NewLine, Items.ConvertAll(i => i.Text));
    }

    /// <summary>A named list of images (the designers fill it from a resource stream that is not shipped).</summary>
    [Designer("DevExpress.Utils.Design.ImageCollectionDesigner, DevExpress.Design")]
    public partial class ImageCollection : Component, ISupportInitialize
    {
        public ImageCollection(IContainer container) { Images = new ImageCollectionImages(this); container?.Add(this); }
        [Editor("DevExpress.Utils.Design.ImageCollectionEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public ImageCollectionImages Images { get; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        /// <summary>
        /// The stub keeps whatever streamer is assigned but never reads images from it, unlike
        /// DevExpress, which loads the stored images from the streamer into the collection.
        /// </summary>
        public ImageCollectionStreamer ImageStream { get; set; }
        /// <summary>
        /// Begin and end of initialization do nothing in this stub; DevExpress uses this pair to
        /// hold back updates of the collection while the designer code fills it.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
    /// <summary>The images by index and key name. The designers' images are not in the repo, so naming an index that
    /// holds no image puts a blank image of the collection's size there.</summary>
    public partial class ImageCollectionImages
    {
        readonly ImageCollection owner;
        internal ImageCollectionImages(ImageCollection owner) { this.owner = owner; }
        public void SetKeyName(int index, string name)
        {
            while (Count <= index) Add(new Bitmap(owner.ImageSize.Width, owner.ImageSize.Height));
            InnerImages[index].Name = name;
        }
    }
    public partial class ImageCollectionStreamer { }

    /// <summary>A small modeless "please wait" window, shown as soon as it is made.</summary>
    public partial class WaitDialogForm : Form
    {
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
        public WaitDialogForm(string caption) : this(caption, "") { }
        public WaitDialogForm(string caption, string title)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow; StartPosition = FormStartPosition.CenterScreen; ShowInTaskbar = false; ControlBox = false; TopMost = true;
            ClientSize = new Size(260, 60);
            Controls.Add(label);
            Text = title; label.Text = caption;
            Show(); Refresh();
        }
        public string Caption { get => label.Text; set { label.Text = value; Refresh(); } }
    }

    public partial class DXMouseEventArgs : MouseEventArgs
    {
        public DXMouseEventArgs(MouseButtons buttons, int clicks, int x, int y, int delta) : base(buttons, clicks, x, y, delta) { }
        public bool Handled { get; set; }
        public static DXMouseEventArgs GetMouseArgs(MouseEventArgs e) => e as DXMouseEventArgs ?? new DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
        public static DXMouseEventArgs GetMouseArgs(Control control, EventArgs e)
        {
            if (e is MouseEventArgs m) return GetMouseArgs(m);
            var p = control.PointToClient(Control.MousePosition);
            return new DXMouseEventArgs(Control.MouseButtons, 1, p.X, p.Y, 0);
        }
    }
}

namespace DevExpress.Utils.Menu
{
    public partial class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public DXMenuItem(string caption, EventHandler click, DevExpress.Utils.Svg.SvgImage svgImage) : this(caption, click) { ImageOptions.SvgImage = svgImage; }
        public string Caption { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }
        public object Tag { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public event EventHandler Click;
        public void PerformClick() => OnClick();
        protected virtual void OnClick() => Click?.Invoke(this, EventArgs.Empty);
        internal virtual ToolStripItem ToToolStripItem()
        {
            return new ToolStripMenuItem(Caption, Image ?? ImageOptions.GetImage((DevExpress.Utils.Design.ISvgPaletteProvider)null), (s, e) => PerformClick()) { Enabled = Enabled, Visible = Visible, Tag = Tag };
        }
    }
    public partial class DXMenuCheckItem : DXMenuItem
    {
        public bool Checked { get; set; }
        protected override void OnClick() { Checked = !Checked; base.OnClick(); }
        internal override ToolStripItem ToToolStripItem()
        {
            var t = (ToolStripMenuItem)base.ToToolStripItem();
            t.Checked = Checked;
            return t;
        }
    }
    /// <summary>A caption line of a menu (not clickable).</summary>
    public partial class DXMenuHeaderItem : DXMenuItem
    {
        internal override ToolStripItem ToToolStripItem() => new ToolStripLabel(Caption) { Font = new Font(SystemFonts.MenuFont, FontStyle.Bold), Visible = Visible };
    }
    public partial class DXMenuItemCollection : List<DXMenuItem> { }
    public partial class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
        internal override ToolStripItem ToToolStripItem()
        {
            var t = (ToolStripMenuItem)base.ToToolStripItem();
            // Items of a submenu get no separator for BeginGroup in this stub (only the top level
            // of DXPopupMenu.ShowPopup adds one), unlike DevExpress, which draws a group line
            // before such an item in any menu.
            foreach (var i in Items) t.DropDownItems.Add(i.ToToolStripItem());
            return t;
        }
    }
    public enum MenuViewType { Menu, RibbonMiniToolbar, Toolbar }
    public partial class DXPopupMenu : DXSubMenuItem, IDisposable
    {
        ContextMenuStrip shown;
        public DXPopupMenu() { }
        public DXPopupMenu(EventHandler beforePopup) { if (beforePopup != null) BeforePopup += beforePopup; }
        public event EventHandler BeforePopup;
        /// <summary>
        /// The view type is stored but ignored by ShowPopup, which always builds a plain WinForms
        /// context menu, unlike DevExpress, which can show the items as a ribbon mini toolbar or a
        /// toolbar.
        /// </summary>
        public MenuViewType MenuViewType { get; set; }
        /// <summary>Shows the items as a context menu at a point of a control.</summary>
        public void ShowPopup(Control control, Point pt)
        {
            shown?.Dispose();
            BeforePopup?.Invoke(this, EventArgs.Empty);
            var m = shown = new ContextMenuStrip();
            foreach (var i in Items)
            {
                if (i.BeginGroup && m.Items.Count > 0) m.Items.Add(new ToolStripSeparator());
                m.Items.Add(i.ToToolStripItem());
            }
            m.Show(control, pt);
        }
        public void Dispose() { shown?.Dispose(); shown = null; }
    }
    /// <summary>What shows popup menus: the bar manager of a form, or the standard context menus.</summary>
    public interface IDXMenuManager
    {
        void ShowPopupMenu(DXPopupMenu menu, Control control, Point pos);
    }
    public static partial class MenuManagerHelper
    {
        sealed class StandardMenuManager : IDXMenuManager
        {
            public void ShowPopupMenu(DXPopupMenu menu, Control control, Point pos) => menu.ShowPopup(control, pos);
        }
        public static IDXMenuManager StandardEx { get; } = new StandardMenuManager();
        /// <summary>The menu manager of a control's form (its bar manager), or the standard one.</summary>
        public static IDXMenuManager GetMenuManager(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel, Control control)
        {
            // The look-and-feel argument is ignored in this stub; only a component of the form's
            // container that implements IDXMenuManager is picked up, else the standard manager.
            var container = control?.FindForm()?.Site?.Container;
            return container?.Components.OfType<IDXMenuManager>().FirstOrDefault() ?? StandardEx;
        }
        /// <summary>
        /// The look-and-feel argument is ignored here, so the standard menu is an unstyled
        /// ContextMenuStrip rather than a menu painted in the given skin as in DevExpress.
        /// </summary>
        public static void ShowMenu(DXPopupMenu menu, DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel, IDXMenuManager manager, Control control, Point pos)
            => (manager ?? StandardEx).ShowPopupMenu(menu, control, pos);
    }
}

namespace DevExpress.Utils.Win
{
    public interface IPopupControl
    {
        Control PopupWindow { get; }
    }
}

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
    public enum CustomSummaryProcess { Start, Calculate, Finalize }

    public partial class CustomSummaryEventArgs : EventArgs
    {
        public CustomSummaryProcess SummaryProcess { get; set; }
        public object Item { get; set; }
        public int RowHandle { get; set; }
        public object FieldValue { get; set; }
        public object TotalValue { get; set; }
        public object Row { get; set; }
    }
    public delegate void CustomSummaryEventHandler(object sender, CustomSummaryEventArgs e);
}

namespace DevExpress.Utils
{
    /// <summary>Argument checks that throw ArgumentNullException / ArgumentException.</summary>
    public static partial class Guard
    {
        public static void ArgumentNotNull(object value, string name) { if (value == null) throw new ArgumentNullException(name); }
        public static void ArgumentIsNotNullOrEmpty(string value, string name) { if (string.IsNullOrEmpty(value)) throw new ArgumentException("The string must not be null or empty.", name); }
    }
    public static partial class DisposeHelper
    {
        /// <summary>Disposes an object and clears the variable that held it.</summary>
        public static void Dispose<T>(ref T value) where T : class, IDisposable
        {
            var v = value;
            value = null;
            v?.Dispose();
        }
    }
    /// <summary>The assembly names and version the design-time code writes into projects.</summary>
    public static partial class AssemblyInfo
    {
        public const string Version = "24.1.4.0";
        public const string SRAssemblyDesign = "DevExpress.Design";
    }
    /// <summary>Reads and writes XML without resolving DTDs or external entities.</summary>
    public static partial class SafeXml
    {
        static System.Xml.XmlReaderSettings Settings(Action<System.Xml.XmlReaderSettings> setUp = null)
        {
            var settings = new System.Xml.XmlReaderSettings { DtdProcessing = System.Xml.DtdProcessing.Prohibit, XmlResolver = null };
            setUp?.Invoke(settings);
            return settings;
        }
        public static System.Xml.XmlReader CreateReader(string path) => System.Xml.XmlReader.Create(path, Settings());
        public static System.Xml.Linq.XDocument CreateXDocument(System.Xml.XmlReader reader) { using (reader) return System.Xml.Linq.XDocument.Load(reader); }
        public static System.Xml.Linq.XDocument CreateXDocument(Stream stream, Action<System.Xml.XmlReaderSettings> setUp = null) => CreateXDocument(System.Xml.XmlReader.Create(stream, Settings(setUp)));
        public static System.Xml.Linq.XElement CreateXElement(Stream stream, Action<System.Xml.XmlReaderSettings> setUp)
        {
            using (var reader = System.Xml.XmlReader.Create(stream, Settings(setUp))) return System.Xml.Linq.XElement.Load(reader);
        }
        public static System.Xml.XmlDocument CreateDocument(System.Xml.XmlReader reader, Action<System.Xml.XmlDocument> setUp)
        {
            var doc = new System.Xml.XmlDocument { XmlResolver = null };
            setUp?.Invoke(doc);
            using (reader) doc.Load(reader);
            return doc;
        }
        public static System.Xml.XmlDocument CreateDocument(string xml) => CreateDocument(System.Xml.XmlReader.Create(new StringReader(xml), Settings()), null);
        public static void Serialize<T>(Stream stream, T value) => new System.Xml.Serialization.XmlSerializer(typeof(T)).Serialize(stream, value);
        public static void Serialize<T>(TextWriter writer, T value) => new System.Xml.Serialization.XmlSerializer(typeof(T)).Serialize(writer, value);
        public static object Deserialize(System.Xml.XmlReader reader, Type type) => new System.Xml.Serialization.XmlSerializer(type).Deserialize(reader);
    }
    /// <summary>A value computed on first use and again after it is marked dirty.</summary>
    public partial class ValueCache<T>
    {
        readonly Func<T> create;
        T value; bool valid;
        public ValueCache(Func<T> create) { this.create = create; }
        public T Value { get { if (!valid) { value = create(); valid = true; } return value; } }
        public void SetDirty() => valid = false;
    }
    /// <summary>Calls the methods of an object that implements a (COM) interface known only by name.</summary>
    public abstract partial class InterfaceAccessor
    {
        readonly Type interfaceType;
        protected InterfaceAccessor(object instance, string interfaceName)
        {
            Instance = instance ?? throw new ArgumentNullException(nameof(instance));
            interfaceType = instance.GetType().GetInterfaces().FirstOrDefault(i => i.FullName == interfaceName) ?? instance.GetType();
        }
        public object Instance { get; }
        protected object InvokeMethod(string name, params object[] args)
        {
            var method = interfaceType.GetMethods().FirstOrDefault(m => m.Name == name && m.GetParameters().Length == args.Length)
                ?? throw new MissingMethodException(interfaceType.FullName, name);
            return method.Invoke(Instance, args);
        }
    }

    /// <summary>A component that takes images dropped on it (from the image picker).</summary>
    public interface IImageDropInfo
    {
        string Caption { get; }
    }
    /// <summary>The "image://" URIs of library images (the path of the image resource, its size and type).</summary>
    public static partial class DxImageUriParser
    {
        const string Scheme = "image://";
        public static string GetUriFromResourcePath(string resourcePath)
        {
            if (string.IsNullOrEmpty(resourcePath) || resourcePath.StartsWith(Scheme, StringComparison.OrdinalIgnoreCase)) return resourcePath;
            return Scheme + resourcePath.Replace('\\', '/').TrimStart('/').ToLowerInvariant();
        }
        /// <summary>The URI with the size and type asked for (default ones are left out) and a pixel size where one is given.</summary>
        public static string FormatUri(string uri, DevExpress.Skins.ImageSize size, DevExpress.Skins.ImageType type, Size imageSize)
        {
            if (string.IsNullOrEmpty(uri)) return uri;
            var query = new List<string>();
            if (size != DevExpress.Skins.ImageSize.Default) query.Add("size=" + size);
            if (type != DevExpress.Skins.ImageType.Default) query.Add("type=" + type);
            if (!imageSize.IsEmpty) query.Add("imagesize=" + imageSize.Width + "x" + imageSize.Height);
            return query.Count == 0 ? uri : uri + (uri.Contains("?") ? "&" : "?") + string.Join("&", query);
        }
    }

    public partial class HyperlinkClickEventArgs : EventArgs
    {
        public HyperlinkClickEventArgs(string link, string text) { Link = link; Text = text; }
        public string Link { get; }
        public string Text { get; }
    }
    public delegate void HyperlinkClickEventHandler(object sender, HyperlinkClickEventArgs e);

    /// <summary>Shows super tips of controls as tool tips.</summary>
    [Designer("DevExpress.Utils.Design.ToolTipControllerDesigner, DevExpress.Design")]
    public partial class ToolTipController : Component
    {
        readonly ToolTip toolTip = new ToolTip();
        public ToolTipController() { }
        public ToolTipController(IContainer container) { container?.Add(this); }
        public int AutoPopDelay { get => toolTip.AutoPopDelay; set => toolTip.AutoPopDelay = value; }
        public bool Active { get => toolTip.Active; set => toolTip.Active = value; }
        /// <summary>Shows the hint of the arguments at their control.</summary>
        public void ShowHint(DevExpress.XtraBars.Navigation.ToolTipControllerShowEventArgs args)
        {
            // This stub flattens a super tip into its item texts joined by line breaks and shows
            // them in a standard WinForms ToolTip below the control, unlike DevExpress, which
            // draws the title and contents as formatted parts in its own tooltip window.
            var control = args?.SelectedControl;
            string text = args.SuperTip?.ToString() ?? args.ToolTip;
            if (control == null || string.IsNullOrEmpty(text)) return;
            toolTip.Show(text, control, 0, control.Height, AutoPopDelay);
        }
        protected override void Dispose(bool disposing) { if (disposing) toolTip.Dispose(); base.Dispose(disposing); }
    }

    /// <summary>An image: a bitmap, an image of an image list, or an SVG image.</summary>
    [Editor("DevExpress.Utils.Design.ImageOptionsEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public partial class ImageOptions
    {
        [Editor("DevExpress.Utils.Design.DXImageEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public Image Image { get; set; }
        [Editor("DevExpress.Utils.Design.SvgImageEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public bool HasSvgImage => SvgImage != null;
        public object Images { get; set; }
        public int ImageIndex { get; set; } = -1;
        public virtual void Assign(ImageOptions source)
        {
            if (source == null) return;
            Image = source.Image; SvgImage = source.SvgImage; SvgImageSize = source.SvgImageSize; Images = source.Images; ImageIndex = source.ImageIndex;
        }
        public virtual void Reset() { Image = null; SvgImage = null; SvgImageSize = Size.Empty; Images = null; ImageIndex = -1; }
        /// <summary>The image to show: the bitmap, else the image-list image, else the SVG image rendered.</summary>
        public Image GetImage(DevExpress.Utils.Design.ISvgPaletteProvider palette)
            => Image ?? ImageCollection.GetImageListImage(Images, ImageIndex) ?? SvgImage?.Render(SvgImageSize.IsEmpty ? (Size?)null : SvgImageSize, palette, DefaultBoolean.Default, DefaultBoolean.Default);
        /// <summary>The image as a skin shows it (an SVG image in the palette of the skin).</summary>
        public Image GetImage(DevExpress.Skins.ISkinProvider skinProvider)
            => GetImage(skinProvider, DevExpress.Utils.Drawing.ObjectState.Normal);
        /// <summary>The image as a skin shows it in a state (an SVG image in the skin's palette for that state).</summary>
        public Image GetImage(DevExpress.Skins.ISkinProvider skinProvider, DevExpress.Utils.Drawing.ObjectState state)
            => GetImage(SvgImage == null ? null : DevExpress.Utils.Svg.SvgPaletteHelper.GetSvgPalette(skinProvider, state));
        public override string ToString() => Image != null || SvgImage != null ? "(Image)" : "(none)";
    }

    public enum ContextItemVisibility { Auto, Visible, Hidden }
    public enum ContextItemDisplayArea { Item, ContextButtonsPanel }
    public enum ContextItemPanel { Center, Top, Bottom, Left, Right, Header, Footer }
    public enum ContextItemPosition { Near, Center, Far }
    public enum AnchorAlignment { Default, Left, Right, Top, Bottom }
    public partial class ContextItemAlignmentOptions
    {
        public ContextItemPanel Panel { get; set; }
        public ContextItemPosition Position { get; set; }
    }
    /// <summary>A button shown over an item (of a gallery or a tile).</summary>
    public partial class ContextItem
    {
        public string Name { get; set; }
        public Guid Id { get; set; }
        public ContextItemVisibility Visibility { get; set; }
        public ContextItemAlignmentOptions AlignmentOptions { get; } = new ContextItemAlignmentOptions();
        public AnchorAlignment AnchorAlignment { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public SuperToolTip SuperTip { get; set; }
    }
    public partial class ContextButton : ContextItem { }

    /// <summary>Appearances by name (a control's named appearances).</summary>
    public partial class BaseAppearanceCollection
    {
        public System.Collections.Hashtable Names { get; } = new System.Collections.Hashtable();
        public AppearanceObject GetAppearance(string name) => Names[name] as AppearanceObject;
        /// <summary>A name must be given and not be taken yet.</summary>
        protected void ValidateAppearanceName(string name)
        {
            if (string.IsNullOrEmpty(name)) throw new ArgumentException("An appearance needs a name.", nameof(name));
            if (Names.ContainsKey(name)) throw new ArgumentException("There is an appearance named '" + name + "' already.", nameof(name));
        }
        protected void InitAppearance(AppearanceObject appearance, string name) => Names[name] = appearance;
    }
    public partial class ContextItemCollectionOptions
    {
        public ContextItemDisplayArea DisplayArea { get; set; }
    }
    public partial class ContextItemCollectionOptionsEx : ContextItemCollectionOptions
    {
        public bool UseOwnerSvgPalette { get; set; }
    }
    public partial class ContextItemCollection : System.Collections.ObjectModel.Collection<ContextItem>
    {
        public ContextItemCollectionOptions Options { get; } = new ContextItemCollectionOptionsEx();
    }
    public partial class ContextItemClickEventArgs : EventArgs
    {
        public ContextItemClickEventArgs(ContextItem item, object dataItem) { Item = item; DataItem = dataItem; }
        public ContextItem Item { get; }
        public object DataItem { get; }
    }
    public delegate void ContextItemClickEventHandler(object sender, ContextItemClickEventArgs e);

    public interface IFlyoutPanel { }
    public enum PopupToolWindowAnchor { TopLeft, TopRight, Top, Bottom, Left, Right, Center, Manual }
    public partial class FlyoutPanelOptions
    {
        public PopupToolWindowAnchor AnchorType { get; set; } = PopupToolWindowAnchor.TopLeft;
        public Point Location { get; set; }
        public bool CloseOnOuterClick { get; set; } = true;
    }
    /// <summary>The window a flyout panel shows in, beside its owner control.</summary>
    public partial class FlyoutPanelToolForm : Form
    {
        public FlyoutPanelToolForm(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options)
        {
            Owner = owner?.FindForm(); OwnerControl = owner; Flyout = flyout; Options = options;
            FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; StartPosition = FormStartPosition.Manual;
        }
        public Control OwnerControl { get; }
        public FlyoutPanel Flyout { get; }
        public FlyoutPanelOptions Options { get; }
        /// <summary>Where in the owner the flyout goes, by its anchor.</summary>
        Point AnchorPoint(Size owner, Size flyout)
        {
            switch (Options.AnchorType)
            {
                case PopupToolWindowAnchor.TopRight: return new Point(owner.Width - flyout.Width, 0);
                case PopupToolWindowAnchor.Top: return new Point((owner.Width - flyout.Width) / 2, 0);
                case PopupToolWindowAnchor.Bottom: return new Point((owner.Width - flyout.Width) / 2, owner.Height - flyout.Height);
                case PopupToolWindowAnchor.Left: return new Point(0, (owner.Height - flyout.Height) / 2);
                case PopupToolWindowAnchor.Right: return new Point(owner.Width - flyout.Width, (owner.Height - flyout.Height) / 2);
                case PopupToolWindowAnchor.Center: return new Point((owner.Width - flyout.Width) / 2, (owner.Height - flyout.Height) / 2);
                case PopupToolWindowAnchor.Manual: return Options.Location;
                default: return Point.Empty;
            }
        }
        protected virtual bool IsParentFormRequired => true;
        protected virtual bool CanDisplayFlyout(Form ownerFrm) => ownerFrm != null && ownerFrm.Visible;
        /// <summary>Shows the flyout's content beside the owner (not where the owner's form is required and missing).</summary>
        public bool ShowFlyout()
        {
            var form = OwnerControl?.FindForm();
            if (IsParentFormRequired && form == null || !CanDisplayFlyout(form)) return false;
            ClientSize = Flyout.Size;
            Location = OwnerControl != null ? OwnerControl.PointToScreen(AnchorPoint(OwnerControl.Size, Flyout.Size)) : Options.Location;
            if (Options.CloseOnOuterClick) Deactivate += (s, e) => Flyout.HidePopup();
            Flyout.Dock = DockStyle.Fill;
            Controls.Add(Flyout);
            Show();
            return true;
        }
    }
    /// <summary>A panel shown in a window of its own beside its owner control.</summary>
    [TypeConverter("DevExpress.Utils.Design.FlyoutPanelTypeConverter, DevExpress.Design")]
    public partial class FlyoutPanel : DevExpress.XtraEditors.PanelControl, IFlyoutPanel
    {
        FlyoutPanelToolForm toolForm;
        [TypeConverter("DevExpress.Utils.Design.FlyoutPanelOwnerControlPropertyConverter, DevExpress.Design")]
        public Control OwnerControl { get; set; }
        public FlyoutPanelOptions Options { get; } = new FlyoutPanelOptions();
        public bool IsPopupOpen => toolForm != null && toolForm.Visible;
        public event EventHandler Hidden;
        /// <summary>Sizes the panel to its content.</summary>
        public void AdjustSize() => Size = GetPreferredSize(Size.Empty);
        protected virtual FlyoutPanelToolForm CreateToolFormCore(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options) => new FlyoutPanelToolForm(owner, flyout, options);
        public bool ShowPopup()
        {
            HidePopup();
            toolForm = CreateToolFormCore(OwnerControl, this, Options);
            return toolForm.ShowFlyout();
        }
        public void HidePopup()
        {
            if (toolForm == null) return;
            toolForm.Controls.Remove(this);
            toolForm.Dispose();
            toolForm = null;
            Hidden?.Invoke(this, EventArgs.Empty);
        }
    }
    public partial class FlyoutPanelControl : DevExpress.XtraEditors.PanelControl { }

    /// <summary>The clipboard, where a failure to reach it (another program holds it) is no error.</summary>
    public sealed class SafeClipboardWin
    {
        public static SafeClipboardWin Instance { get; } = new SafeClipboardWin();
        SafeClipboardWin() { }
        public bool SetText(string text)
        {
            if (string.IsNullOrEmpty(text)) return false;
            try { Clipboard.SetText(text); return true; }
            catch (System.Runtime.InteropServices.ExternalException) { return false; }
            catch (System.Threading.ThreadStateException) { return false; }
        }
    }
    /// <summary>A new empty folder in the temporary folder, deleted with what it holds when disposed.</summary>
    public sealed class TempFolder : IDisposable
    {
        public TempFolder()
        {
            Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path);
        }
        public string Path { get; }
        public void Dispose()
        {
            try { if (Directory.Exists(Path)) Directory.Delete(Path, true); }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
        }
    }
    public static class ResourceReaderExtensions
    {
        /// <summary>Each resource of the reader as its key and a stream of its data (stream and byte-array resources).</summary>
        public static void ForEachResource(this System.Resources.ResourceReader reader, Action<string, Stream> action)
            => ForEachResource(reader, key => true, action);
        /// <summary>The resources whose key the filter takes; the others are not read.</summary>
        public static void ForEachResource(this System.Resources.ResourceReader reader, Func<string, bool> filter, Action<string, Stream> action)
        {
            var entries = reader.GetEnumerator();
            while (entries.MoveNext())
            {
                var key = entries.Key as string;
                if (key == null || !filter(key)) continue;
                var value = entries.Value;
                var stream = value as Stream ?? (value is byte[] bytes ? new MemoryStream(bytes) : null);
                if (stream == null) continue;
                using (stream) action(key, stream);
            }
        }
    }
}

namespace DevExpress.Utils.Controls
{
    /// <summary>What owns appearances (a control, a gallery); while it loads, changes are not shown.</summary>
    public interface IAppearanceOwner
    {
        bool IsLoading { get; }
    }
    public partial class BaseOptionChangedEventArgs : EventArgs
    {
        public BaseOptionChangedEventArgs(string name, object oldValue, object newValue) { Name = name; OldValue = oldValue; NewValue = newValue; }
        public string Name { get; }
        public object OldValue { get; }
        public object NewValue { get; }
    }
    public delegate void BaseOptionChangedEventHandler(object sender, BaseOptionChangedEventArgs e);
    /// <summary>The appearances of an element in its states (normal, hovered, pressed, disabled).</summary>
    public partial class StateAppearances : IAppearanceOwner
    {
        public StateAppearances(IAppearanceOwner owner)
        {
            Owner = owner;
            Normal = CreateAppearanceCore(); Hovered = CreateAppearanceCore(); Pressed = CreateAppearanceCore(); Disabled = CreateAppearanceCore();
        }
        public IAppearanceOwner Owner { get; }
        public AppearanceObject Normal { get; }
        public AppearanceObject Hovered { get; }
        public AppearanceObject Pressed { get; }
        public AppearanceObject Disabled { get; }
        protected virtual AppearanceObject CreateAppearanceCore() => new AppearanceObject(this, false);
        public bool IsLoading => Owner?.IsLoading ?? false;
    }
}

namespace DevExpress.Utils.Html
{
    public enum FilterMode { StartsWith, Contains, Equals }
    /// <summary>An HTML template (markup and CSS styles) of a control.</summary>
    [DesignerSerializer("DevExpress.Utils.Design.HtmlTemplateCodeDomSerializer, DevExpress.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer, System.Design")]
    [ToolboxItem(false)]
    public partial class HtmlTemplate : Component
    {
        string template = "", styles = "";
        public event EventHandler Changed;
        public string Template { get => template; set { template = value ?? ""; Changed?.Invoke(this, EventArgs.Empty); } }
        public string Styles { get => styles; set { styles = value ?? ""; Changed?.Invoke(this, EventArgs.Empty); } }
        /// <summary>The text of the template with its tags taken out.</summary>
        [Browsable(false)]
        public string PlainText => System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(template, "<[^>]*>", ""));
    }
    /// <summary>The HTML templates of a form.</summary>
    [Designer("DevExpress.Utils.Design.HtmlTemplateCollectionDesigner, DevExpress.Design")]
    [DesignerSerializer("DevExpress.Utils.Design.HtmlTemplateCollectionCodeDomSerializer, DevExpress.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer, System.Design")]
    public partial class HtmlTemplateCollection : Component, System.Collections.IList
    {
        readonly List<HtmlTemplate> items = new List<HtmlTemplate>();
        public HtmlTemplateCollection() { }
        public HtmlTemplateCollection(IContainer container) { container?.Add(this); }
        public int Count => items.Count;
        public HtmlTemplate this[int index] => items[index];
        public HtmlTemplate this[string name] => items.FirstOrDefault(t => t.Site?.Name == name);
        public void Add(HtmlTemplate template) => items.Add(template);
        public void AddRange(HtmlTemplate[] templates) => items.AddRange(templates);
        public void Remove(HtmlTemplate template) => items.Remove(template);
        int System.Collections.IList.Add(object value) { items.Add((HtmlTemplate)value); return items.Count - 1; }
        bool System.Collections.IList.Contains(object value) => items.Contains(value as HtmlTemplate);
        void System.Collections.IList.Clear() => items.Clear();
        int System.Collections.IList.IndexOf(object value) => items.IndexOf(value as HtmlTemplate);
        void System.Collections.IList.Insert(int index, object value) => items.Insert(index, (HtmlTemplate)value);
        void System.Collections.IList.Remove(object value) => items.Remove(value as HtmlTemplate);
        void System.Collections.IList.RemoveAt(int index) => items.RemoveAt(index);
        object System.Collections.IList.this[int index] { get => items[index]; set => items[index] = (HtmlTemplate)value; }
        bool System.Collections.IList.IsReadOnly => false;
        bool System.Collections.IList.IsFixedSize => false;
        void System.Collections.ICollection.CopyTo(Array array, int index) => ((System.Collections.ICollection)items).CopyTo(array, index);
        object System.Collections.ICollection.SyncRoot => items;
        bool System.Collections.ICollection.IsSynchronized => false;
        public System.Collections.IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
