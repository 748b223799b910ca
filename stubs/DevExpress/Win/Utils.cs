// Stand-in for DevExpress (WinForms part): DevExpress.Utils, DevExpress.Utils.Svg/Menu/Win and DevExpress.Data, as the
// VB parts use them. Appearance objects hold what the designers set and apply font and colours.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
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

    public partial class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public partial class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    /// <summary>Font and colours a control, a grid cell or a caption is shown with.</summary>
    public partial class AppearanceObject
    {
        Font font; Color foreColor, backColor;
        internal event EventHandler Changed;
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Font Font { get => font; set { font = value; Options.UseFont = value != null; OnChanged(); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = !value.IsEmpty; OnChanged(); } }
        void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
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

    public partial class ToolTipItem { public string Text { get; set; } }
    public partial class SuperToolTip
    {
        public List<ToolTipItem> Items { get; } = new List<ToolTipItem>();
        public override string ToString() => string.Join(Environment.NewLine, Items.ConvertAll(i => i.Text));
    }

    /// <summary>A named list of images (the designers fill it from a resource stream that is not shipped).</summary>
    public partial class ImageCollection : Component, ISupportInitialize
    {
        public ImageCollection(IContainer container) { Images = new ImageCollectionImages(this); container?.Add(this); }
        public ImageCollectionImages Images { get; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public ImageCollectionStreamer ImageStream { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
    /// <summary>The images by index and key name. The designers' images are not in the repo, so naming an index that
    /// holds no image puts a blank image of the collection's size there.</summary>
    public partial class ImageCollectionImages : System.Collections.Generic.List<Image>
    {
        readonly ImageCollection owner;
        readonly System.Collections.Generic.List<string> keys = new System.Collections.Generic.List<string>();
        internal ImageCollectionImages(ImageCollection owner) { this.owner = owner; }
        public void SetKeyName(int index, string name)
        {
            while (Count <= index) Add(new Bitmap(owner.ImageSize.Width, owner.ImageSize.Height));
            while (keys.Count <= index) keys.Add(null);
            keys[index] = name;
        }
        public Image this[string key] { get { int i = keys.IndexOf(key); return i >= 0 && i < Count ? base[i] : null; } }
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

namespace DevExpress.Utils.Svg
{
    /// <summary>A vector image from the designers; no renderer.</summary>
    public partial class SvgImage { }
}

namespace DevExpress.Utils.Menu
{
    public partial class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public string Caption { get; set; }
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }
        public object Tag { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
        internal virtual ToolStripItem ToToolStripItem()
        {
            var t = new ToolStripMenuItem(Caption, Image, (s, e) => PerformClick()) { Enabled = Enabled, Visible = Visible, Tag = Tag };
            return t;
        }
    }
    public partial class DXMenuItemCollection : List<DXMenuItem> { }
    public partial class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
        internal override ToolStripItem ToToolStripItem()
        {
            var t = (ToolStripMenuItem)base.ToToolStripItem();
            foreach (var i in Items) t.DropDownItems.Add(i.ToToolStripItem());
            return t;
        }
    }
    public partial class DXPopupMenu : DXSubMenuItem
    {
        /// <summary>Shows the items as a context menu at a point of a control.</summary>
        public void ShowPopup(Control control, Point pt)
        {
            var m = new ContextMenuStrip();
            foreach (var i in Items)
            {
                if (i.BeginGroup && m.Items.Count > 0) m.Items.Add(new ToolStripSeparator());
                m.Items.Add(i.ToToolStripItem());
            }
            m.Show(control, pt);
        }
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
