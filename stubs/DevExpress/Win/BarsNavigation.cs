// Stand-in for DevExpress (WinForms part): DevExpress.XtraBars.Navigation (office navigation bar),
// DevExpress.XtraBars.Docking2010 (button panels, documents) and the XtraBars helpers the design-time code (006)
// uses. The navigation bar shows its items as tabs of a tool strip; a button panel shows its buttons as buttons and
// raises ButtonClick; no skin is drawn.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.ButtonPanel;

namespace DevExpress.XtraEditors.ButtonPanel
{
    /// <summary>The settings of a button of a button panel.</summary>
    public partial interface IButtonProperties
    {
        string Caption { get; set; }
        string ToolTip { get; set; }
        bool Enabled { get; set; }
        bool Visible { get; set; }
        bool Checked { get; set; }
    }
    public partial interface IBaseButton
    {
        IButtonProperties Properties { get; }
    }
}

namespace DevExpress.XtraBars
{
    /// <summary>A property of an inherited component, with the value it had in the base class.</summary>
    public partial class DXInheritedPropertyDescriptor : PropertyDescriptor
    {
        readonly PropertyDescriptor property;
        public DXInheritedPropertyDescriptor(PropertyDescriptor property, object component) : base(property)
        {
            this.property = property;
            OriginalValue = property.GetValue(component);
        }
        public object OriginalValue { get; }
        public override Type ComponentType => property.ComponentType;
        public override bool IsReadOnly => property.IsReadOnly;
        public override Type PropertyType => property.PropertyType;
        public override bool CanResetValue(object component) => !Equals(GetValue(component), OriginalValue);
        public override object GetValue(object component) => property.GetValue(component);
        public override void ResetValue(object component) => property.SetValue(component, OriginalValue);
        public override void SetValue(object component, object value) => property.SetValue(component, value);
        public override bool ShouldSerializeValue(object component) => !Equals(GetValue(component), OriginalValue);
    }
}

namespace DevExpress.XtraBars.Controls
{
    /// <summary>A control that shows bar item links of its own.</summary>
    public interface ICustomLinksControl
    {
        BarItemLink GetLinkByPoint(Point pt);
    }
}

namespace DevExpress.XtraBars.Navigation
{
    public enum OfficeNavigationBarViewMode { Text, Tab }

    /// <summary>What a tool tip controller is to show, and at which control.</summary>
    public partial class ToolTipControllerShowEventArgs : EventArgs
    {
        public SuperToolTip SuperTip { get; set; }
        public string ToolTip { get; set; }
        public Control SelectedControl { get; set; }
    }
    public partial class NavigationBarItem
    {
        public string Text { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public override string ToString() => Text;
    }
    public partial class NavigationBarItemEventArgs : EventArgs
    {
        public NavigationBarItemEventArgs(NavigationBarItem item) { Item = item; }
        public NavigationBarItem Item { get; }
    }
    public delegate void NavigationBarItemEventHandler(object sender, NavigationBarItemEventArgs e);
    public partial class NavigationBarItemCollection : Collection<NavigationBarItem>
    {
        readonly OfficeNavigationBar owner;
        internal NavigationBarItemCollection(OfficeNavigationBar owner) { this.owner = owner; }
        protected override void InsertItem(int index, NavigationBarItem item) { base.InsertItem(index, item); owner.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner.Rebuild(); }
        protected override void ClearItems() { base.ClearItems(); owner.Rebuild(); }
    }
    public partial class OfficeNavigationBarTabViewOptions
    {
        public int LineThickness { get; set; } = 2;
    }
    public partial class NavigationBarItemAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
    }
    /// <summary>A row of items shown as tabs; the selected one is checked, and choosing another raises SelectedItemChanged.</summary>
    public partial class OfficeNavigationBar : ToolStrip, ISupportInitialize
    {
        int updateCount;
        NavigationBarItem selected;
        public OfficeNavigationBar() { Items = new NavigationBarItemCollection(this); GripStyle = ToolStripGripStyle.Hidden; }
        public new NavigationBarItemCollection Items { get; }
        public OfficeNavigationBarViewMode ViewMode { get; set; }
        public bool AnimateItemPressing { get; set; }
        public Padding ItemPadding { get; set; }
        public NavigationBarItemAppearances AppearanceItem { get; } = new NavigationBarItemAppearances();
        public OfficeNavigationBarTabViewOptions OptionsTabView { get; } = new OfficeNavigationBarTabViewOptions();
        public event NavigationBarItemEventHandler SelectedItemChanged;
        public NavigationBarItem SelectedItem
        {
            get => selected;
            set
            {
                if (selected == value) return;
                selected = value;
                foreach (ToolStripButton b in base.Items.OfType<ToolStripButton>()) b.Checked = b.Tag == selected;
                SelectedItemChanged?.Invoke(this, new NavigationBarItemEventArgs(selected));
            }
        }
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (--updateCount <= 0) { updateCount = 0; Rebuild(); } }
        public void BeginInit() => BeginUpdate();
        public void EndInit() => EndUpdate();
        internal void Rebuild()
        {
            if (updateCount > 0) return;
            base.Items.Clear();
            foreach (var item in Items.Where(i => i.Visible))
            {
                // Each visible item becomes a plain ToolStripButton, so ViewMode,
                // AnimateItemPressing and OptionsTabView.LineThickness change nothing in this
                // stub, while in DevExpress they set how the bar draws and animates its items.
                var b = new ToolStripButton(item.Text) { Tag = item, Checked = item == selected, Padding = ItemPadding, Font = AppearanceItem.Normal.Options.UseFont ? AppearanceItem.Normal.Font : Font };
                b.Click += (s, e) => SelectedItem = item;
                base.Items.Add(b);
            }
        }
    }
}

namespace DevExpress.XtraBars.Docking2010
{
    public enum ButtonStyle { Default, PushButton, CheckButton }

    public partial class WindowsUIButtonImageOptions : ImageOptions { }
    /// <summary>A button of a button panel.</summary>
    public partial class WindowsUIButton : IBaseButton, IButtonProperties
    {
        public WindowsUIButton() { }
        public WindowsUIButton(string caption, bool isChecked, WindowsUIButtonImageOptions imageOptions, ButtonStyle style = ButtonStyle.Default, string toolTip = "",
            int groupIndex = -1, bool enabled = true, SuperToolTip superTip = null, bool visible = true, bool isSeparator = false, bool useCaption = true,
            object tag = null, int visibleIndex = -1, bool isLeft = false)
        {
            // Only some arguments are kept here: groupIndex, isSeparator, visibleIndex and isLeft
            // are ignored, though DevExpress uses them for check groups, separators, ordering and
            // placement.
            Caption = caption; Checked = isChecked; ImageOptions = imageOptions ?? new WindowsUIButtonImageOptions(); Style = style; ToolTip = toolTip;
            Enabled = enabled; SuperTip = superTip; Visible = visible; UseCaption = useCaption; Tag = tag;
        }
        internal Action Changed;
        string caption = "", toolTip = ""; bool enabled = true, visible = true, isChecked;
        public string Caption { get => caption; set { caption = value ?? ""; Changed?.Invoke(); } }
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; Changed?.Invoke(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed?.Invoke(); } }
        public bool Visible { get => visible; set { visible = value; Changed?.Invoke(); } }
        public bool Checked { get => isChecked; set { isChecked = value; Changed?.Invoke(); } }
        public bool UseCaption { get; set; } = true;
        /// <summary>
        /// Style is only stored; a CheckButton does not flip Checked when clicked in this stub,
        /// unlike DevExpress, where a check button toggles.
        /// </summary>
        public ButtonStyle Style { get; set; }
        public object Tag { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public WindowsUIButtonImageOptions ImageOptions { get; } = new WindowsUIButtonImageOptions();
        public IButtonProperties Properties => this;
        public override string ToString() => Caption;
    }
    public partial class ButtonEventArgs : EventArgs
    {
        public ButtonEventArgs(IBaseButton button) { Button = button; }
        public IBaseButton Button { get; }
    }
    public delegate void ButtonEventHandler(object sender, ButtonEventArgs e);
    public partial class WindowsUIButtonCollection : Collection<IBaseButton>
    {
        readonly WindowsUIButtonPanel owner;
        internal WindowsUIButtonCollection(WindowsUIButtonPanel owner) { this.owner = owner; }
        public IBaseButton this[string caption] => this.FirstOrDefault(b => b.Properties.Caption == caption);
        public void AddRange(IBaseButton[] buttons) { foreach (var b in buttons) Add(b); }
        protected override void InsertItem(int index, IBaseButton item) { base.InsertItem(index, item); owner.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner.Rebuild(); }
        protected override void ClearItems() { base.ClearItems(); owner.Rebuild(); }
    }
    /// <summary>A row of buttons; clicking one raises ButtonClick with it.</summary>
    public partial class WindowsUIButtonPanel : FlowLayoutPanel
    {
        readonly ToolTip toolTip = new ToolTip();
        public WindowsUIButtonPanel() { Buttons = new WindowsUIButtonCollection(this); WrapContents = false; }
        public WindowsUIButtonCollection Buttons { get; }
        public bool AllowGlyphSkinning { get; set; }
        public bool UseButtonBackgroundImages { get; set; }
        public int ButtonInterval { get; set; }
        public ContentAlignment ContentAlignment { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public Orientation Orientation { get => FlowDirection == FlowDirection.TopDown ? Orientation.Vertical : Orientation.Horizontal; set => FlowDirection = value == Orientation.Vertical ? FlowDirection.TopDown : FlowDirection.LeftToRight; }
        public event ButtonEventHandler ButtonClick;
        public void PerformClick(IBaseButton button) { if (button != null && button.Properties.Enabled) ButtonClick?.Invoke(this, new ButtonEventArgs(button)); }
        internal void Rebuild()
        {
            Controls.Clear();
            foreach (var button in Buttons)
            {
                // Buttons are real WinForms Button controls laid out by the flow panel, so
                // ContentAlignment, AllowGlyphSkinning, UseButtonBackgroundImages and
                // ToolTipController have no effect here, unlike DevExpress, which draws the
                // buttons itself.
                var b = new Button { AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, Margin = new Padding(ButtonInterval / 2) };
                void Sync()
                {
                    var w = button as WindowsUIButton;
                    b.Text = w == null || w.UseCaption && w.ImageOptions.SvgImage == null && w.ImageOptions.Image == null ? button.Properties.Caption : "";
                    b.Image = w?.ImageOptions.GetImage((DevExpress.Utils.Design.ISvgPaletteProvider)null);
                    b.Enabled = button.Properties.Enabled; b.Visible = button.Properties.Visible;
                    toolTip.SetToolTip(b, w?.SuperTip?.ToString() ?? button.Properties.ToolTip);
                }
                if (button is WindowsUIButton wb) wb.Changed = Sync;
                Sync();
                b.Click += (s, e) => PerformClick(button);
                Controls.Add(b);
            }
        }
        protected override void Dispose(bool disposing) { if (disposing) toolTip.Dispose(); base.Dispose(disposing); }
    }
}

namespace DevExpress.XtraBars.Docking2010.Views
{
    /// <summary>The documents of a form (tabs or MDI children).</summary>
    public partial class DocumentManager : Component
    {
        public DocumentManager() { }
        public DocumentManager(IContainer container) { container?.Add(this); }
        /// <summary>
        /// MdiParent is only stored here; in DevExpress the manager shows the parent form's MDI
        /// children as its documents.
        /// </summary>
        public Form MdiParent { get; set; }
    }
    /// <summary>A document of a document manager; its control is made from the type it names.</summary>
    public partial class BaseDocument : Component
    {
        public DocumentManager Manager { get; set; }
        public string Caption { get; set; }
        [TypeConverter("DevExpress.XtraBars.Design.DocumentControlTypeConverter, DevExpress.Design")]
        public Type ControlType { get; set; }
    }
}
