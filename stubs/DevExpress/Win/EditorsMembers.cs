// Stand-in for DevExpress (WinForms part): members of the DevExpress.XtraEditors controls that the design-time code (006)
// uses besides those the VB parts use: HTML-text labels with a line and a link, button appearances and tooltips, check
// toggling, picture values, look and feel and border, bound checked lists, popup forms, input box arguments and scrolling
// options.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public partial class LabelControl
    {
        bool allowHtml, lineVisible;
        /// <summary>True: the text's tags (&lt;b&gt;, &lt;a&gt;...) are not shown, only their text.</summary>
        public bool AllowHtmlString { get => allowHtml; set { allowHtml = value; Invalidate(); } }
        /// <summary>True: a line runs from the end of the text to the right edge.</summary>
        public bool LineVisible { get => lineVisible; set { lineVisible = value; Invalidate(); } }
        protected virtual bool ShowsTags => !allowHtml && !(this is HyperlinkLabelControl);
        internal static string StripTags(string text) => Regex.Replace(text ?? "", "<[^>]*>", "");
        protected override void OnPaint(PaintEventArgs e)
        {
            if (ShowsTags && !lineVisible) { base.OnPaint(e); return; }
            var text = ShowsTags ? Text : StripTags(Text);
            var flags = TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix;
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText, flags);
            if (!lineVisible) return;
            var size = TextRenderer.MeasureText(e.Graphics, text, Font, ClientSize, flags);
            int y = Math.Min(ClientSize.Height - 1, size.Height / 2);
            using (var pen = new Pen(SystemColors.ControlDark)) e.Graphics.DrawLine(pen, size.Width + 4, y, ClientSize.Width, y);
        }
        int givenWidth;
        /// <summary>Mono's auto-sized label asks for its preferred size before it takes the bounds it is given: the width
        /// given is kept for a vertical auto-size.</summary>
        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            givenWidth = width;
            base.SetBoundsCore(x, y, width, height, specified);
        }
        public override Size GetPreferredSize(Size proposedSize)
        {
            if (autoSizeMode == LabelAutoSizeMode.Vertical) // the width stays; the height fits the text wrapped in it
                return new Size(givenWidth, TextRenderer.MeasureText(ShowsTags ? Text : StripTags(Text), Font, new Size(Math.Max(1, givenWidth - Padding.Horizontal), 0), TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix).Height + Padding.Vertical);
            if (ShowsTags) return base.GetPreferredSize(proposedSize);
            var s = TextRenderer.MeasureText(StripTags(Text), Font);
            return new Size(s.Width + Padding.Horizontal, s.Height + Padding.Vertical);
        }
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

    public partial class HyperlinkLabelControl
    {
        readonly ToolTip tip = new ToolTip();
        string toolTip;
        /// <summary>The hint shown while the mouse rests on the link.</summary>
        public string ToolTip { get => toolTip; set { toolTip = value; tip.SetToolTip(this, value); } }
    }

    public partial class SimpleButton
    {
        ToolTip tip;
        string toolTip;
        SimpleButtonViewInfo viewInfo;
        /// <summary>False: a click does not move the focus to the button.</summary>
        public bool AllowFocus { get => GetStyle(ControlStyles.Selectable); set { SetStyle(ControlStyles.Selectable, value); TabStop = value; } }
        public string ToolTip
        {
            get => toolTip;
            set { toolTip = value; (tip ?? (tip = new ToolTip())).SetToolTip(this, value); }
        }
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public SimpleButtonViewInfo ViewInfo => viewInfo ?? (viewInfo = new SimpleButtonViewInfo(this));
        protected override void OnEnabledChanged(EventArgs e) { base.OnEnabledChanged(e); ViewInfo.UpdateAppearances(); }
        protected override void OnMouseEnter(EventArgs e) { base.OnMouseEnter(e); ViewInfo.State = ObjectStateKind.Hot; }
        protected override void OnMouseLeave(EventArgs e) { base.OnMouseLeave(e); ViewInfo.State = ObjectStateKind.Normal; }
        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); ViewInfo.State = ObjectStateKind.Pressed; }
        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); ViewInfo.State = ClientRectangle.Contains(e.Location) ? ObjectStateKind.Hot : ObjectStateKind.Normal; }
    }
    public enum ObjectStateKind { Normal, Hot, Pressed }
    /// <summary>The button's state and the appearance that state takes (hovered, pressed, disabled or plain).</summary>
    public partial class SimpleButtonViewInfo
    {
        readonly SimpleButton owner;
        ObjectStateKind state;
        internal SimpleButtonViewInfo(SimpleButton owner) { this.owner = owner; }
        public Rectangle Bounds => owner.ClientRectangle;
        public ObjectStateKind State { get => state; set { if (state == value) return; state = value; UpdateAppearances(); } }
        public AppearanceObject PaintAppearance =>
            !owner.Enabled ? owner.AppearanceDisabled : state == ObjectStateKind.Pressed ? owner.AppearancePressed : state == ObjectStateKind.Hot ? owner.AppearanceHovered : owner.Appearance;
        /// <summary>Applies the appearance of the current state to the button (the plain one fills what the state's leaves unset).</summary>
        public void UpdateAppearances()
        {
            owner.Appearance.ApplyTo(owner);
            var a = PaintAppearance;
            if (a != owner.Appearance) a.ApplyTo(owner);
        }
    }

    public partial class SimpleButtonImageOptions
    {
        /// <summary>The image list (an ImageList or an image collection) ImageIndex refers to.</summary>
        public object ImageList { get; set; }
        public ImageLocation Location { get; set; }
    }

    public partial class CheckEdit
    {
        /// <summary>Changes the check state as a click does (grayed allowed: unchecked, checked, grayed).</summary>
        public virtual void Toggle()
        {
            if (Properties.CheckStyle == CheckStyles.Radio) { Checked = true; return; }
            CheckState = CheckState == CheckState.Unchecked ? CheckState.Checked
                : CheckState == CheckState.Checked && Properties.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
        }
        protected override void OnClick(EventArgs e)
        {
            if (!AutoCheck && !Properties.ReadOnly && Enabled) Toggle();
            base.OnClick(e);
        }
    }

    public partial class PictureEdit : ISupportLookAndFeel
    {
        object editValue;
        /// <summary>The picture shown (the designer's image editor sets it).</summary>
        [Editor("DevExpress.Utils.Design.DXImageEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public new Image Image { get => base.Image; set => base.Image = value; }
        public event EventHandler EditValueChanged;
        /// <summary>The picture: an Image, its bytes, or a vector image (shown drawn).</summary>
        public object EditValue
        {
            get => editValue;
            set
            {
                editValue = value;
                Image = value as Image ?? (value as DevExpress.Utils.Svg.SvgImage)?.Render() ?? (value is byte[] bytes && bytes.Length > 0 ? FromBytes(bytes) : null);
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        static Image FromBytes(byte[] bytes) { try { return Image.FromStream(new MemoryStream(bytes)); } catch (ArgumentException) { return null; } }
        [Editor("DevExpress.Utils.Design.SvgImageEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public DevExpress.Utils.Svg.SvgImage SvgImage { get => editValue as DevExpress.Utils.Svg.SvgImage; set => EditValue = value; }
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
        /// <summary>The editor's border (none, or the framed 3D/single border of a picture box).</summary>
        public new BorderStyles BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? BorderStyles.NoBorder : BorderStyles.Default;
            set => base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
    }

    public partial class CheckedListBoxControl
    {
        SelectionMode selectionMode = SelectionMode.One;
        /// <summary>How items are selected; the Windows Forms checked list under it selects one item at a time, also in a multiple mode.</summary>
        public new SelectionMode SelectionMode { get => selectionMode; set { selectionMode = value; base.SelectionMode = value == SelectionMode.None ? SelectionMode.None : SelectionMode.One; } }
        string checkMember = "";
        /// <summary>The property of the bound items that holds their check state (a bool).</summary>
        public string CheckMember { get => checkMember; set { checkMember = value ?? ""; ApplyCheckMember(); } }
        public bool ShowFocusRect { get; set; } = true;
        public new event DevExpress.XtraEditors.Controls.ItemCheckEventHandler ItemCheck;
        CheckedListBoxControlItemCollection items;
        /// <summary>The items (CheckedListBoxItem objects, whose check state is the one the list shows).</summary>
        public new CheckedListBoxControlItemCollection Items => items ?? (items = new CheckedListBoxControlItemCollection(this));
        /// <summary>Radio: the items show as radio buttons (a single one checked).</summary>
        public CheckStyles CheckStyle { get; set; }
        internal void OnItemCheckStateSet(CheckedListBoxItem item)
        {
            int index = IsDisposed ? -1 : base.Items.IndexOf(item);
            if (index < 0 || GetItemCheckState(index) == item.CheckState) return;
            applying = true;
            try { SetItemCheckState(index, item.CheckState); }
            finally { applying = false; }
        }
        public void CheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, true); }
        public void UnCheckAll() { for (int i = 0; i < Items.Count; i++) SetItemChecked(i, false); }
        bool applying;
        void ApplyCheckMember()
        {
            if (checkMember.Length == 0) return;
            applying = true;
            try { for (int i = 0; i < base.Items.Count; i++) if (Member(base.Items[i]) is PropertyDescriptor p && p.GetValue(base.Items[i]) is bool b) SetItemChecked(i, b); }
            finally { applying = false; }
        }
        PropertyDescriptor Member(object item) => item == null ? null : TypeDescriptor.GetProperties(item).Find(checkMember, true);
        protected override void OnDataSourceChanged(EventArgs e) { base.OnDataSourceChanged(e); ApplyCheckMember(); }
        bool committing;
        /// <summary>The list's ItemCheck comes after the item's new state is kept (the Windows Forms event comes before).</summary>
        void OnItemCheckCore(System.Windows.Forms.ItemCheckEventArgs e)
        {
            if (committing) return;
            base.OnItemCheck(e);
            if (e.Index >= 0 && e.Index < base.Items.Count && base.Items[e.Index] is CheckedListBoxItem item && item.CheckState != e.NewValue)
            {
                item.Owner = null;
                item.CheckState = e.NewValue;
                item.Owner = this;
            }
            if (applying) return;
            if (e.NewValue == CheckState.Checked) { applying = true; try { UncheckOthers(e.Index); } finally { applying = false; } }
            if (checkMember.Length > 0 && e.Index >= 0 && e.Index < base.Items.Count && Member(base.Items[e.Index]) is PropertyDescriptor p && !p.IsReadOnly)
                p.SetValue(base.Items[e.Index], e.NewValue == CheckState.Checked);
            committing = true;
            try { SetItemCheckState(e.Index, e.NewValue); } finally { committing = false; }
            ItemCheck?.Invoke(this, new DevExpress.XtraEditors.Controls.ItemCheckEventArgs(e.Index, e.NewValue));
        }
    }

    /// <summary>The items of a checked list box control, each a CheckedListBoxItem that keeps the list's check state.</summary>
    public sealed class CheckedListBoxControlItemCollection : IEnumerable
    {
        readonly CheckedListBoxControl owner;
        internal CheckedListBoxControlItemCollection(CheckedListBoxControl owner) { this.owner = owner; }
        CheckedListBox.ObjectCollection Inner => ((CheckedListBox)owner).Items;
        public int Count => Inner.Count;
        public CheckedListBoxItem this[int index] => Inner[index] as CheckedListBoxItem;
        public int IndexOf(object item) => Inner.IndexOf(item);
        public int Add(object item) => Add(item, CheckState.Unchecked);
        public int Add(object item, CheckState state)
        {
            var listItem = item as CheckedListBoxItem;
            if (listItem != null) { listItem.Owner = null; listItem.CheckState = state; }
            int index = Inner.Add(item, state);
            if (listItem != null) listItem.Owner = owner;
            return index;
        }
        public int Add(CheckedListBoxItem item, bool enabled) { item.Enabled = enabled; return Add(item, item.CheckState); }
        public int Add(object value, string description, CheckState state, bool enabled)
            => Add(new CheckedListBoxItem(value, description) { Enabled = enabled }, state);
        public void AddRange(CheckedListBoxItem[] items) { foreach (var i in items) Add(i, i.CheckState); }
        public void Remove(object item) { if (item is CheckedListBoxItem i) i.Owner = null; Inner.Remove(item); }
        public void Clear()
        {
            foreach (var i in Inner.OfType<CheckedListBoxItem>()) i.Owner = null;
            Inner.Clear();
        }
        /// <summary>The values of the checked items.</summary>
        public List<object> GetCheckedValues()
        {
            var values = new List<object>();
            for (int i = 0; i < Inner.Count; i++)
                if (owner.GetItemCheckState(i) == CheckState.Checked) values.Add(Inner[i] is CheckedListBoxItem item ? item.Value : Inner[i]);
            return values;
        }
        public IEnumerator GetEnumerator() => Inner.GetEnumerator();
    }

    public partial class PanelControl
    {
        /// <summary>Lays the panel's children out again (after one of them was shown or hidden).</summary>
        public void LayoutChanged() => PerformLayout();
    }

    public partial class PopupBaseEdit
    {
        /// <summary>True: the popup closes at once on a click outside it.</summary>
        protected virtual bool AllowImmediateClose => false;
        /// <summary>The form the popup is shown in; this stand-in shows popups in a drop-down, not a form, so null.</summary>
        public Form GetPopupEditForm() => null;
    }

    public partial class XtraInputBoxArgs
    {
        public XtraInputBoxArgs() { }
        public XtraInputBoxArgs(IWin32Window owner, string prompt, string caption, object defaultResponse)
        {
            Owner = owner; Prompt = prompt; Caption = caption; DefaultResponse = defaultResponse;
            Editor = new TextEdit();
        }
        public UserLookAndFeel LookAndFeel { get; set; }
    }

    public partial class XtraScrollableControl
    {
        public bool AllowTouchScroll { get; set; }
        /// <summary>True: the control scrolls to the control that gets the focus.</summary>
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
        protected override Point ScrollToControl(Control activeControl) => AlwaysScrollActiveControlIntoView ? base.ScrollToControl(activeControl) : AutoScrollPosition;
    }
}

namespace DevExpress.XtraEditors.Popup
{
    /// <summary>The form a popup editor shows its drop-down in (the gallery editor's popup).</summary>
    public partial class PopupBaseForm : Form
    {
        public PopupBaseForm(PopupBaseEdit ownerEdit)
        {
            OwnerEdit = ownerEdit;
            FormBorderStyle = FormBorderStyle.SizableToolWindow; ShowInTaskbar = false; ControlBox = false; StartPosition = FormStartPosition.Manual;
        }
        public PopupBaseEdit OwnerEdit { get; }
        /// <summary>A popup closes when it loses the focus (unless PopupHelper says to keep it).</summary>
        protected override void OnDeactivate(EventArgs e)
        {
            base.OnDeactivate(e);
            if (!PopupHelper.SuppressClosePopupForm && Visible) Close();
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>Asks for the text a value is shown with.</summary>
    public partial class QueryDisplayTextEventArgs : EventArgs
    {
        public QueryDisplayTextEventArgs(object editValue, string displayText) { EditValue = editValue; DisplayText = displayText; }
        public object EditValue { get; }
        public string DisplayText { get; set; }
    }
}
