// Stand-in for DevExpress (WinForms part): the further DevExpress.XtraEditors controls the design-time code (006) uses:
// image combo, memo drop-down, drop-down button, hyperlink label, search box, separator, split container, list box,
// font combo, group box, style controller, HTML content control and the popup gallery editor with its form. Each sits on
// the nearest Windows Forms control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.Utils.Html;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Popup;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum LineOrientation { Auto, Horizontal, Vertical }
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }
    public enum HighlightStyle { Default, Standard, Skinned }
    public enum TileItemContentAlignment { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, Manual }

    /// <summary>A combo box whose items carry a value, a description and an image index; EditValue is the item's value.</summary>
    public partial class ImageComboBoxEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemImageComboBox();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)Item;
    }

    /// <summary>A text editor whose drop-down is a multi-line memo.</summary>
    public partial class MemoExEdit : PopupBaseEdit
    {
        TextBox memo;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemMemoExEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemMemoExEdit Properties => (RepositoryItemMemoExEdit)Item;
        protected override Control CreatePopupContent()
        {
            memo = new TextBox { Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Vertical, WordWrap = Properties.WordWrap, Text = Convert.ToString(EditValue), Height = 120 };
            return memo;
        }
        protected override object GetPopupValue() => memo == null ? EditValue : memo.Text;
    }

    /// <summary>A button with a drop-down arrow; the arrow (or the button, when ActAsDropDown) opens DropDownControl.</summary>
    public partial class DropDownButton : SimpleButton
    {
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        /// <summary>The menu or control shown under the button (a context menu or a Windows Forms control).</summary>
        public object DropDownControl { get; set; }
        public void ShowDropDown()
        {
            var at = new Point(0, Height);
            if (DropDownControl is ContextMenuStrip cms) cms.Show(this, at);
            else if (DropDownControl is DevExpress.Utils.Menu.DXPopupMenu menu) menu.ShowPopup(this, at);
            else if (DropDownControl is DevExpress.XtraBars.PopupMenu popup) popup.ShowPopup(PointToScreen(at));
            else if (DropDownControl is Control c)
            {
                var host = new ToolStripDropDown { Padding = Padding.Empty };
                host.Items.Add(new ToolStripControlHost(c) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = c.Size });
                host.Show(this, at);
            }
        }
        protected override void OnClick(EventArgs e)
        {
            // With the arrow hidden the whole button opens the drop-down.
            bool onArrow = PointToClient(MousePosition).X >= Width - 16 || DropDownArrowStyle == DropDownArrowStyle.Hide;
            if (onArrow) { ShowDropDown(); return; }
            base.OnClick(e);
        }
    }
    public enum DropDownArrowStyle { Default, SplitButton, Show, Hide }

    /// <summary>A label whose text is a link; a click raises HyperlinkClick with the link.</summary>
    public partial class HyperlinkLabelControl : LabelControl
    {
        public HyperlinkLabelControl() { Cursor = Cursors.Hand; ForeColor = SystemColors.HotTrack; }
        public LabelControlAppearanceObject AppearanceHovered { get; } = new LabelControlAppearanceObject();
        public LinkBehavior LinkBehavior { get; set; }
        public bool LinkVisited { get; set; }
    }
    public partial class LabelControl
    {
        protected override AppearanceObject CreateAppearance() => new LabelControlAppearanceObject();
        public new LabelControlAppearanceObject Appearance => (LabelControlAppearanceObject)base.Appearance;
    }
    public partial class LabelControlAppearanceObject : AppearanceObject
    {
        public Color LinkColor { get; set; }
        public Color PressedColor { get; set; }
        protected override AppearanceOptions CreateOptions() => new LabelControlAppearanceOptions();
        public new LabelControlAppearanceOptions Options => (LabelControlAppearanceOptions)base.Options;
    }
    public partial class LabelControlAppearanceOptions : AppearanceOptions
    {
        public bool UseLinkColor { get; set; }
        public bool UsePressedColor { get; set; }
    }

    /// <summary>A search box: a text editor with a search and a clear button; typing raises EditValueChanged.</summary>
    public partial class SearchControl : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemSearchControl();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemSearchControl Properties => (RepositoryItemSearchControl)Item;
        protected override void OnButtonClick(EditorButton button)
        {
            if (button is ClearButton) { EditValue = null; return; }
            base.OnButtonClick(button);
        }
    }

    /// <summary>A line across the control (horizontal or vertical), with the padding around it.</summary>
    [Designer("DevExpress.XtraEditors.Design.SeparatorControlDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public partial class SeparatorControl : Control
    {
        LineOrientation lineOrientation;
        public SeparatorControl() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true); Padding = new Padding(9); Size = new Size(200, 19); }
        [DefaultValue(LineOrientation.Auto)]
        public LineOrientation LineOrientation { get => lineOrientation; set { lineOrientation = value; Invalidate(); } }
        public Color LineColor { get; set; }
        public int LineThickness { get; set; } = 1;
        AppearanceObject appearance;
        /// <summary>The separator's appearance (its font and colours are the control's), which its properties editor lists.</summary>
        public AppearanceObject Appearance => appearance ?? (appearance = new AppearanceObject().Bind(this));
        bool autoSizeMode;
        /// <summary>On: the separator's thickness (its height, or a vertical line's width) follows the line and the padding.</summary>
        [DefaultValue(false)]
        public bool AutoSizeMode { get => autoSizeMode; set { autoSizeMode = value; if (value) Size = GetPreferredSize(Size.Empty); } }
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (autoSizeMode && Size != GetPreferredSize(Size.Empty)) Size = GetPreferredSize(Size.Empty);
        }
        bool IsVertical => lineOrientation == LineOrientation.Vertical || lineOrientation == LineOrientation.Auto && Height > Width;
        public override Size GetPreferredSize(Size proposedSize) =>
            IsVertical ? new Size(Padding.Horizontal + LineThickness, Height) : new Size(Width, Padding.Vertical + LineThickness);
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var r = new Rectangle(Padding.Left, Padding.Top, Math.Max(0, Width - Padding.Horizontal), Math.Max(0, Height - Padding.Vertical));
            using (var pen = new Pen(LineColor.IsEmpty ? SystemColors.ControlDark : LineColor, Math.Max(1, LineThickness)))
                if (IsVertical) e.Graphics.DrawLine(pen, r.X + r.Width / 2, r.Top, r.X + r.Width / 2, r.Bottom);
                else e.Graphics.DrawLine(pen, r.Left, r.Y + r.Height / 2, r.Right, r.Y + r.Height / 2);
        }
    }

    public partial class SplitGroupPanel : Panel { }

    /// <summary>Two panels and a splitter; PanelVisibility hides one of them.</summary>
    public partial class SplitContainerControl : SplitContainer
    {
        SplitPanelVisibility visibility;
        public SplitContainerControl() { Panel1 = new SplitGroupPanel(); Panel2 = new SplitGroupPanel(); base.Panel1.Controls.Add(Panel1); base.Panel2.Controls.Add(Panel2); Panel1.Dock = Panel2.Dock = DockStyle.Fill; }
        public new SplitGroupPanel Panel1 { get; }
        public new SplitGroupPanel Panel2 { get; }
        public bool Horizontal { get => Orientation == Orientation.Vertical; set => Orientation = value ? Orientation.Vertical : Orientation.Horizontal; }
        public int SplitterPosition { get => SplitterDistance; set { if (value > 0) SplitterDistance = value; } }
        public SplitPanelVisibility PanelVisibility
        {
            get => visibility;
            set { visibility = value; Panel1Collapsed = value == SplitPanelVisibility.Panel2; Panel2Collapsed = value == SplitPanelVisibility.Panel1; }
        }
    }

    /// <summary>A list box bound to a list or holding items; DisplayMember names the shown property.</summary>
    public partial class ListBoxControl : ListBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        /// <summary>A list, or any sequence (taken as a list of its items).</summary>
        public new object DataSource
        {
            get => base.DataSource;
            set => base.DataSource = AsList(value);
        }
        /// <summary>A data source as the list boxes take it: a sequence that is no list becomes the list of its items.</summary>
        internal static object AsList(object value) =>
            value is System.Collections.IEnumerable items && !(value is System.Collections.IList) && !(value is IListSource) && !(value is string) ? items.Cast<object>().ToList() : value;
        public bool ShowFocusRect { get; set; } = true;
        public HighlightStyle HighlightedItemStyle { get; set; }
        public object GetItem(int index) => index >= 0 && index < Items.Count ? Items[index] : null;
    }

    /// <summary>A combo listing the installed font families.</summary>
    public partial class FontEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemFontEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemFontEdit Properties => (RepositoryItemFontEdit)Item;
    }

    /// <summary>A panel with a caption over its content.</summary>
    [Designer("DevExpress.XtraEditors.Design.GroupDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public partial class GroupControl : PanelControl
    {
        public bool ShowCaption { get; set; } = true;
    }

    /// <summary>The shared look of the editors that name it as their StyleController.</summary>
    [Designer("DevExpress.XtraEditors.Design.StyleControllerDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public partial class StyleController : Component
    {
        public StyleController() { }
        public StyleController(IContainer container) { container?.Add(this); }
    }

    /// <summary>The base of the styled controls (the labels): a label whose appearance (made by CreateAppearance) is
    /// applied to it, and its view info (made by CreateViewInfo).</summary>
    public partial class BaseStyleControl : Label
    {
        AppearanceObject appearance;
        DevExpress.XtraEditors.ViewInfo.BaseStyleControlViewInfo viewInfo;
        public BaseStyleControl() { Appearance.Bind(this); Appearance.ApplyTo(this); }
        public AppearanceObject Appearance => appearance ?? (appearance = CreateAppearance());
        protected virtual AppearanceObject CreateAppearance() => new AppearanceObject();
        public object StyleController { get; set; }
        public DevExpress.XtraEditors.ViewInfo.BaseStyleControlViewInfo ViewInfo => viewInfo ?? (viewInfo = CreateViewInfo());
        protected virtual DevExpress.XtraEditors.ViewInfo.BaseStyleControlViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.BaseStyleControlViewInfo(this);
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    /// <summary>Shows the text of its HTML template (tags taken out; no HTML engine, no styles are applied).</summary>
    public partial class HtmlContentControl : Control, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        public HtmlTemplate HtmlTemplate { get; } = new HtmlTemplate();
        public HtmlContentControl() { SetStyle(ControlStyles.SupportsTransparentBackColor, true); HtmlTemplate.Changed += (s, e) => Invalidate(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, HtmlTemplate.PlainText, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak);
        }
    }

    /// <summary>An editor whose drop-down is a gallery (Properties.Gallery): the checked item gives the value.</summary>
    public partial class PopupGalleryEdit : PopupBaseEdit
    {
        PopupBaseForm form;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemPopupGalleryEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemPopupGalleryEdit Properties => (RepositoryItemPopupGalleryEdit)Item;
        public virtual string EditorTypeName => "PopupGalleryEdit";
        public bool ShowToolTips { get; set; } = true;
        /// <summary>The checked items of the gallery.</summary>
        public IEnumerable<GalleryItem> CheckedItems => Properties.Gallery.GetCheckedItems();
        protected virtual PopupBaseForm CreatePopupForm() => new PopupGalleryForm(this);
        /// <summary>The gallery's item that a popup item stands for.</summary>
        protected virtual GalleryItem GetOriginalItemByValue(GalleryItem popupGalleryItem) => GetOriginalItemByValue(popupGalleryItem?.Value);
        /// <summary>The gallery's item with this value.</summary>
        protected virtual GalleryItem GetOriginalItemByValue(object value) => Properties.Gallery.GetItemByValue(value);
        /// <summary>Checks the gallery item of the value (and only it).</summary>
        public void SynchronizeGalleryWithEditValue(object value)
        {
            var match = GetOriginalItemByValue(value);
            foreach (var i in Properties.Gallery.GetAllItems()) i.Checked = i == match;
        }
        public void UpdateDisplayText() => ShowDisplayText();
        protected override string GetDisplayText() => Properties.GetDisplayText(Properties.DisplayFormat, EditValue);
        /// <summary>Shows the gallery form under the editor; its OK takes the checked item's value.</summary>
        public override void ShowPopup()
        {
            if (Properties.ReadOnly || !Enabled) return;
            form?.Close();
            form = CreatePopupForm();
            var size = Properties.PopupFormSize.IsEmpty ? new Size(Math.Max(Width, Properties.PopupFormMinSize.Width), Math.Max(300, Properties.PopupFormMinSize.Height)) : Properties.PopupFormSize;
            form.StartPosition = FormStartPosition.Manual;
            form.Bounds = new Rectangle(PointToScreen(new Point(0, Height)), size);
            form.Show(FindForm());
            RaisePopup();
        }
        /// <summary>Takes the checked item of the popup as the value (the form's OK).</summary>
        internal void AcceptPopup(GalleryItem popupItem)
        {
            var original = popupItem == null ? null : GetOriginalItemByValue(popupItem);
            if (original != null) SynchronizeGalleryWithEditValue(original.Value);
            Properties.RaiseSyncEditValue();
            if (original != null && Properties.SyncsByValue) EditValue = original.Value;
        }
    }

    /// <summary>The gallery form of a popup gallery editor: the gallery control, OK and Close.</summary>
    public partial class PopupGalleryForm : PopupBaseForm
    {
        SimpleButton ok, close;
        GalleryControl gallery;
        public PopupGalleryForm(PopupBaseEdit ownerEdit) : base(ownerEdit)
        {
            gallery = CreateGalleryControl();
            gallery.Dock = DockStyle.Fill;
            ok = CreateSimpleButton(); ok.Text = "OK"; ok.Click += (s, e) => { OwnerGalleryEdit?.AcceptPopup(GalleryControl.Gallery.GetCheckedItem()); Close(); };
            close = CreateSimpleButton(); close.Text = "Close"; close.Click += (s, e) => Close();
            var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 34 };
            bar.Controls.AddRange(new Control[] { close, ok });
            Controls.Add(gallery);
            Controls.Add(bar);
            FillGallery();
            CheckGalleryItemsCore();
            UpdateButtons();
        }
        public SimpleButton OkButton => ok;
        public SimpleButton CloseButton => close;
        public GalleryControl GalleryControl => gallery;
        public PopupGalleryEdit OwnerGalleryEdit => OwnerEdit as PopupGalleryEdit;
        protected virtual SimpleButton CreateSimpleButton() => new SimpleButton();
        protected virtual GalleryControl CreateGalleryControl() => new GalleryControl();
        protected virtual PopupGalleryEditGallery CreatePopupGalleryEditGallery() => new PopupGalleryEditGallery();
        /// <summary>The popup shows copies of the editor's gallery items (the editor maps them back by value).</summary>
        void FillGallery()
        {
            var edit = OwnerGalleryEdit;
            if (edit == null) return;
            GalleryControl.Gallery.ItemCheckMode = edit.Properties.Gallery.ItemCheckMode;
            foreach (GalleryItemGroup g in edit.Properties.Gallery.Groups)
            {
                var copy = new GalleryItemGroup { Caption = g.Caption };
                foreach (GalleryItem i in g.Items) copy.Items.Add(i.Clone());
                GalleryControl.Gallery.Groups.Add(copy);
            }
        }
        /// <summary>Checks the popup items that stand for the editor's checked items.</summary>
        protected virtual void CheckGalleryItemsCore()
        {
            var values = new HashSet<object>(OwnerGalleryEdit?.CheckedItems.Select(i => i.Value).Where(v => v != null) ?? Enumerable.Empty<object>());
            foreach (var i in GalleryControl.Gallery.GetAllItems()) i.Checked = i.Value != null && values.Contains(i.Value);
        }
        protected virtual void UpdateButtons() { ok.Enabled = GalleryControl.Gallery.Groups.Count > 0; }
    }
}
