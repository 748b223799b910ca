// Stand-in for DevExpress (WinForms part): the SVG image box and its customization form with a property grid
// (DevExpress.XtraEditors, DevExpress.XtraVerticalGrid), the data layout control and its property grid
// (DevExpress.XtraDataLayout), the group box's header buttons, and the information panel with its description.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    /// <summary>What the image box's designer asks: where the placeholder's link is and whether a point hits it.</summary>
    public interface ISvgImageBox
    {
        Rectangle GetPlaceholderHyperlinkBounds();
        bool CheckHitInPlaceholderHyperlink(Point point);
    }

    /// <summary>Shows a vector image; while it has none, a placeholder whose link ("Load an image") the designer follows.</summary>
    [Designer("DevExpress.Utils.Design.SvgImageBoxDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
    [Editor("DevExpress.Utils.Design.SvgImageBoxEditor, DevExpress.Design", typeof(UITypeEditor))]
    public partial class SvgImageBox : Control, ISvgImageBox
    {
        DevExpress.Utils.Svg.SvgImage svgImage;
        public const string PlaceholderText = "Load an image";
        public SvgImageBox() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); Size = new Size(200, 150); }
        [Editor("DevExpress.Utils.Design.SvgImageEditor, DevExpress.Design", typeof(UITypeEditor))]
        public DevExpress.Utils.Svg.SvgImage SvgImage { get => svgImage; set { svgImage = value; Invalidate(); } }
        public event EventHandler PlaceholderHyperlinkClick;
        /// <summary>The placeholder's link, centred in the box; empty once an image is shown.</summary>
        public Rectangle GetPlaceholderHyperlinkBounds()
        {
            if (svgImage != null) return Rectangle.Empty;
            var size = TextRenderer.MeasureText(PlaceholderText, Font);
            return new Rectangle((Width - size.Width) / 2, (Height - size.Height) / 2, size.Width, size.Height);
        }
        public bool CheckHitInPlaceholderHyperlink(Point point) => GetPlaceholderHyperlinkBounds().Contains(point);
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left && CheckHitInPlaceholderHyperlink(e.Location)) PlaceholderHyperlinkClick?.Invoke(this, EventArgs.Empty);
        }
        protected override void OnMouseMove(MouseEventArgs e) { base.OnMouseMove(e); Cursor = CheckHitInPlaceholderHyperlink(e.Location) ? DevExpress.Utils.Controls.DXCursors.Hand : Cursors.Default; }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var link = GetPlaceholderHyperlinkBounds();
            if (!link.IsEmpty)
                using (var f = new Font(Font, FontStyle.Underline)) TextRenderer.DrawText(e.Graphics, PlaceholderText, f, link, SystemColors.HotTrack);
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Dashed);
        }
    }

    /// <summary>The buttons of a group box's header.</summary>
    public partial class ButtonsPanelControl
    {
        /// <summary>A header button of a group box.</summary>
        public partial class GroupBoxButton : DevExpress.XtraEditors.ButtonPanel.IBaseButton, DevExpress.XtraEditors.ButtonPanel.IButtonProperties
        {
            public DevExpress.XtraEditors.ButtonPanel.IButtonProperties Properties => this;
            public bool Checked { get; set; }
            public GroupBoxButton() { }
            public GroupBoxButton(string caption) { Caption = caption; }
            public string Caption { get; set; } = "";
            public bool Visible { get; set; } = true;
            public bool Enabled { get; set; } = true;
            public object Tag { get; set; }
            public string ToolTip { get; set; }
            public override string ToString() => Caption;
        }
    }
    public partial class GroupControl
    {
        [Editor("DevExpress.XtraEditors.Design.GroupBoxButtonCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Collection<ButtonsPanelControl.GroupBoxButton> CustomHeaderButtons { get; } = new Collection<ButtonsPanelControl.GroupBoxButton>();
    }
}

namespace DevExpress.XtraEditors.Internal
{
    public enum InformationPanelViewStyle { Default, NotFound, Warning, Error }
    /// <summary>What an information panel tells: its kind, caption, description and whether it can be closed.</summary>
    public partial class InformationPanelInfo
    {
        public InformationPanelInfo(InformationPanelViewStyle viewStyle, string caption, string description, bool allowClose)
        { ViewStyle = viewStyle; Caption = caption; Description = description; AllowClose = allowClose; }
        public InformationPanelViewStyle ViewStyle { get; }
        public string Caption { get; }
        public string Description { get; }
        public bool AllowClose { get; }
    }
    public partial class InformationPanelToolForm : FlyoutPanelToolForm
    {
        public InformationPanelToolForm(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options) : base(owner, flyout, options) { }
    }
    /// <summary>A flyout panel that tells its information: the caption, the description below it (scrolled where long)
    /// and, where the information allows it, a Close button that hides the panel.</summary>
    public partial class InformationPanel : FlyoutPanel
    {
        public InformationPanel() { }
        public InformationPanel(InformationPanelInfo info)
        {
            Info = info; Text = info?.Caption;
            if (info == null) return;
            var description = new TextBox { Text = info.Description ?? "", Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, BorderStyle = System.Windows.Forms.BorderStyle.None };
            var caption = new Label { Text = info.Caption, Dock = DockStyle.Top, AutoSize = false, Height = 36, Font = new Font(Font, FontStyle.Bold) };
            Controls.Add(description);
            Controls.Add(caption);
            if (info.AllowClose)
            {
                var close = new Button { Text = "Close", Dock = DockStyle.Bottom };
                close.Click += (s, e) => HidePopup();
                Controls.Add(close);
            }
        }
        public InformationPanelInfo Info { get; }
        /// <summary>As wide as the owner (or 480), high enough for the caption and some lines of the description.</summary>
        public override Size GetPreferredSize(Size proposedSize)
            => Info == null ? base.GetPreferredSize(proposedSize) : new Size(Math.Max(OwnerControl?.ClientSize.Width ?? 0, 480), 36 + Font.Height * 8 + (Info.AllowClose ? 24 : 0));
        protected override FlyoutPanelToolForm CreateToolFormCore(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options) => new InformationPanelToolForm(owner, flyout, options);
    }
}

namespace DevExpress.XtraVerticalGrid
{
    /// <summary>A property grid as a customization form hosts it.</summary>
    public interface IPropertyGrid
    {
        Control Instance { get; }
        object SelectedObject { get; set; }
        object[] SelectedObjects { get; set; }
    }

    /// <summary>A property grid; a design-time site given as ServiceProvider answers the editors' services.</summary>
    public partial class PropertyGridControl : PropertyGrid
    {
        public BorderStyles BorderStyle { get; set; }
        public IServiceProvider ServiceProvider { get => Site; set => Site = value as ISite ?? (value == null ? null : new ProviderSite(value, this)); }
        sealed class ProviderSite : ISite
        {
            readonly IServiceProvider provider; readonly IComponent component;
            public ProviderSite(IServiceProvider provider, IComponent component) { this.provider = provider; this.component = component; }
            public IComponent Component => component;
            public IContainer Container => null;
            public bool DesignMode => true;
            public string Name { get; set; }
            public object GetService(Type serviceType) => provider.GetService(serviceType);
        }
    }

    /// <summary>Edits an image box's properties in a property grid, with OK and Cancel.</summary>
    public partial class SvgImageBoxCustomizationForm : Form
    {
        readonly IPropertyGrid grid;
        public SvgImageBoxCustomizationForm(DevExpress.XtraEditors.SvgImageBox svgImageBox)
        {
            SvgImageBox = svgImageBox;
            Text = "SvgImageBox Designer";
            ClientSize = new Size(420, 480);
            StartPosition = FormStartPosition.CenterParent;
            grid = CreatePropertyGrid();
            var gridControl = grid.Instance;
            gridControl.Dock = DockStyle.Fill;
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            buttons.Controls.AddRange(new Control[] { cancel, ok });
            Controls.Add(gridControl);
            Controls.Add(buttons);
            AcceptButton = ok; CancelButton = cancel;
            InitPropertyGridSite(grid, svgImageBox?.Site);
            grid.SelectedObject = svgImageBox;
        }
        public DevExpress.XtraEditors.SvgImageBox SvgImageBox { get; }
        protected IPropertyGrid PropertyGrid => grid;
        protected virtual IPropertyGrid CreatePropertyGrid() => new DefaultPropertyGrid();
        protected virtual void InitPropertyGridSite(IPropertyGrid propertyGrid, ISite site) { }
        sealed class DefaultPropertyGrid : PropertyGridControl, IPropertyGrid
        {
            public Control Instance => this;
        }
    }
}

namespace DevExpress.XtraDataLayout
{
    /// <summary>A layout control whose items edit a data source's fields.</summary>
    public partial class DataLayoutControl : DevExpress.XtraLayout.LayoutControl
    {
        public DataLayoutControl()
        {
            // The controls' appearance: its font goes to the controls the layout holds.
            Appearance.Control.Changed += (s, e) => { foreach (Control c in Controls) ApplyControlAppearance(c); };
            ControlAdded += (s, e) => ApplyControlAppearance(e.Control);
        }
        public LayoutAppearanceCollection Appearance { get; } = new LayoutAppearanceCollection();
        public object DataSource { get; set; }
        void ApplyControlAppearance(Control control)
        {
            if (Appearance.Control.Options.UseFont) control.Font = Appearance.Control.Font;
        }
    }
    /// <summary>The appearances of a layout control's parts.</summary>
    public partial class LayoutAppearanceCollection
    {
        public AppearanceObject Control { get; } = new AppearanceObject();
    }

    /// <summary>A property grid with the settings the look-and-feel editor uses.</summary>
    public partial class DXPropertyGridEx : PropertyGrid
    {
        public bool DrawFlat { get; set; }
        public bool ShowSearchPanel { get; set; }
        public new Color DisabledItemForeColor { get; set; } = SystemColors.GrayText;
    }
}
