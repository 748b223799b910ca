// Stand-in for DevExpress (WinForms part): the members and classes of the controls and editors (XtraEditors, XtraTab,
// XtraTreeList, XtraGrid, Utils.Layout) whose types come from the look-and-feel, skin, gallery, flyout, HTML and data
// parts of this stand-in (UserLookAndFeel, GalleryControl, FlyoutPanel, HtmlTemplate, SvgPalette, UnboundColumnType...).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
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
    public partial class XtraUserControl
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
    public partial class XtraForm
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
    public partial class PictureEdit : ISupportLookAndFeel
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
        /// <summary>The editor's border (none, or the framed 3D/single border of a picture box).</summary>
        public new BorderStyles BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? BorderStyles.NoBorder : BorderStyles.Default;
            set => base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
    }
    public partial class BaseStyleControl
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
    public partial class PaletteEditorDialog
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
        /// <summary>The palette edited or made (the template palette's colours under the new name).</summary>
        public DevExpress.Utils.Svg.SvgPalette Palette { get; set; }
    }
    public partial class XtraInputBoxArgs { public UserLookAndFeel LookAndFeel { get; set; } }
    public partial class XtraMessageBoxArgs { public UserLookAndFeel LookAndFeel { get; set; } }

    public partial class LabelControl
    {
        /// <summary>Raised when the label's link (an &lt;href=...&gt; or &lt;a href=...&gt; in the text) is clicked.</summary>
        public event HyperlinkClickEventHandler HyperlinkClick;
        static readonly Regex LinkPattern = new Regex(@"<(?:a\s+)?href\s*=\s*['""]?([^'"">]*)['""]?\s*>(.*?)</(?:a|href)>", RegexOptions.IgnoreCase);
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            var m = LinkPattern.Match(Text ?? "");
            if (m.Success && HyperlinkClick != null) HyperlinkClick(this, new HyperlinkClickEventArgs(m.Groups[1].Value, m.Groups[2].Value));
        }
    }
    public partial class LabelControlAppearanceObject
    {
        protected override AppearanceOptions CreateOptions() => new LabelControlAppearanceOptions();
        public new LabelControlAppearanceOptions Options => (LabelControlAppearanceOptions)base.Options;
    }

    /// <summary>The icon options of a form, as image options (the icon is the form's).</summary>
    public abstract partial class BaseFormIconOptions : DevExpress.Utils.ImageOptions
    {
        public Icon Icon => IconCore;
        protected abstract Icon IconCore { get; }
    }
    public partial class FormIconOptions : BaseFormIconOptions
    {
        protected override Icon IconCore => form.Icon;
    }

    /// <summary>Shows a control in a dialog with the given buttons.</summary>
    public static class XtraDialog
    {
        public static DialogResult Show(UserLookAndFeel lookAndFeel, Control content, string caption, MessageBoxButtons buttons)
        {
            using (var form = new XtraForm { Text = caption ?? "", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterParent })
            {
                var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
                foreach (var r in Enumerable.Reverse(DevExpress.XtraEditors.Internal.XtraMessageHelper.MessageBoxButtonsToDialogResults(buttons)))
                {
                    var b = new Button { Text = r.ToString(), DialogResult = r };
                    bar.Controls.Add(b);
                    if (r == DialogResult.OK || r == DialogResult.Yes) form.AcceptButton = b;
                    if (r == DialogResult.Cancel || r == DialogResult.No) form.CancelButton = b;
                }
                content.Dock = DockStyle.Fill;
                form.ClientSize = new Size(Math.Max(content.Width, 240), content.Height + bar.Height);
                form.Controls.Add(content);
                form.Controls.Add(bar);
                var result = form.ShowDialog();
                form.Controls.Remove(content);
                return result;
            }
        }
    }

    /// <summary>Shows the text of its HTML template (tags taken out; no HTML engine, no styles are applied).</summary>
    public partial class HtmlContentControl : Control
    {
        public HtmlTemplate HtmlTemplate { get; } = new HtmlTemplate();
        public HtmlContentControl() { HtmlTemplate.Changed += (s, e) => Invalidate(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, HtmlTemplate.PlainText, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak);
        }
    }

    public static class WindowsFormsSettings
    {
        /// <summary>How vector images are rendered, for every control.</summary>
        public static DevExpress.Utils.Svg.SvgImageRenderingMode SvgImageRenderingMode { get; set; }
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

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>The settings of the popup gallery editor: its gallery and the popup's size and buttons.</summary>
    public partial class RepositoryItemPopupGalleryEdit : RepositoryItemPopupBase
    {
        PopupGalleryEditGallery gallery;
        public PopupGalleryEditGallery Gallery => gallery ?? (gallery = CreateGallery());
        protected virtual PopupGalleryEditGallery CreateGallery() => new PopupGalleryEditGallery(this);
        public virtual string EditorTypeName => "PopupGalleryEdit";
        public Size PopupFormMinSize { get; set; }
        public bool ShowButtons { get; set; } = true;
        public new PopupGalleryEdit OwnerEdit => base.OwnerEdit as PopupGalleryEdit;
        internal bool SyncsByValue => GetType().GetMethod(nameof(SyncEditValue), System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).DeclaringType == typeof(RepositoryItemPopupGalleryEdit);
        internal void RaiseSyncEditValue() => SyncEditValue();
        /// <summary>Sets the owner's value from the gallery's checked item (a derived editor may encode it its own way).</summary>
        protected virtual void SyncEditValue() { }
        protected bool IsNullValue(object value) => value == null || value is DBNull;
        /// <summary>Gives the text a value is shown with: the caption of its gallery item.</summary>
        protected virtual void PreQueryDisplayText(QueryDisplayTextEventArgs e)
        {
            var item = Gallery.GetItemByValue(e.EditValue);
            if (item != null) e.DisplayText = item.Caption;
        }
        public override string GetDisplayText(FormatInfo format, object editValue)
        {
            var e = new QueryDisplayTextEventArgs(editValue, Convert.ToString(editValue));
            PreQueryDisplayText(e);
            return e.DisplayText;
        }
    }
}

namespace DevExpress.XtraEditors.Internal
{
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

namespace DevExpress.XtraTab
{
    public partial class XtraTabControl
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
}

namespace DevExpress.XtraTreeList
{
    public partial class TreeList
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public partial class GridColumn
    {
        /// <summary>The kind of values of an unbound column (its values come from CustomUnboundColumnData).</summary>
        public DevExpress.Data.UnboundColumnType UnboundType { get; set; }
    }
}

namespace DevExpress.Utils.Layout
{
    public partial class XtraLayoutPanelBase
    {
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public partial class LabelControlViewInfo
    {
        public UserLookAndFeel LookAndFeel => Owner?.LookAndFeel;
    }
}
