// Stand-in for DevExpress (WinForms part): the DevExpress.XtraEditors editors. Text editors are text boxes with their
// buttons beside the text; drop-downs (combo, lookup, date, checked combo, popup container) open a Windows Forms drop-down.
// Every editor keeps EditValue, shows its display text and raises EditValueChanged and the events the code handles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using Timer = System.Windows.Forms.Timer;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    /// <summary>The base of the editors that show their value as text: keeps the settings (Properties) and EditValue,
    /// shows the display text and raises EditValueChanged.</summary>
    public partial class BaseEdit : TextBox
    {
        readonly RepositoryItem item;
        object editValue;
        bool settingText;
        Panel buttonPanel;
        public BaseEdit()
        {
            item = CreateRepositoryItemCore();
            item.OwnerEdit = this;
            item.PropertiesChanged += (s, e) => OnPropertiesChanged();
            item.Appearance.Bind(this);
            OnPropertiesChanged();
        }
        protected virtual RepositoryItem CreateRepositoryItemCore() => new RepositoryItemTextEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("DevExpress.Utils.Design.RepositoryItemInvokeAllPropertiesUITypeEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public RepositoryItem Properties => item;
        /// <summary>
        /// A StyleController set here is only kept. Nothing in this stub reads it, unlike
        /// DevExpress, where the controller's appearance and look-and-feel settings are applied to
        /// the editor.
        /// </summary>
        public object StyleController { get; set; }
        /// <summary>
        /// Kept and never read in this stub, unlike DevExpress, where the menu manager supplies the
        /// editor's context menu.
        /// </summary>
        public object MenuManager { get; set; }
        public bool EnterMoveNextControl { get; set; }
        public bool IsModified { get; set; }
        public event EventHandler EditValueChanged;

        public virtual object EditValue
        {
            get => editValue;
            set
            {
                if (RepositoryItemLookUpEditBase.SameValue(editValue, value) && (editValue == null) == (value == null)) { ShowDisplayText(); return; }
                editValue = value;
                ShowDisplayText();
                OnEditValueChanged();
            }
        }
        protected virtual void OnEditValueChanged()
        {
            if (item.IsLoading) return;
            IsModified = true;
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }
        /// <summary>Sets the value without raising events (for derived editors).</summary>
        protected void SetEditValueSilently(object value) { editValue = value; ShowDisplayText(); }
        protected void ShowDisplayText()
        {
            settingText = true;
            try { base.Text = GetDisplayText(); } finally { settingText = false; }
        }
        /// <summary>The text shown for the value; an empty value shows nothing (NullText is only a prompt).</summary>
        protected virtual string GetDisplayText() => editValue == null || editValue is DBNull ? "" : Focused && editValue is string s ? s : item.GetDisplayText(item.DisplayFormat, editValue);
        /// <summary>The value typed text stands for (for a plain text editor, the text itself).</summary>
        protected virtual object ParseText(string text) => text;
        protected virtual bool ParsesWhileTyping => true;
        protected override void OnTextChanged(EventArgs e)
        {
            if (!settingText && ParsesWhileTyping && !ReadOnly)
            {
                var v = ParseText(base.Text);
                if (!RepositoryItemLookUpEditBase.SameValue(editValue, v)) { editValue = v; if (Buffered) RestartBuffer(); else OnEditValueChanged(); }
            }
            base.OnTextChanged(e);
        }
        /// <summary>Typing in a Buffered editor raises EditValueChanged once the delay has passed without typing.</summary>
        bool Buffered => item is RepositoryItemTextEdit t && t.EditValueChangedFiringMode == EditValueChangedFiringMode.Buffered && t.EditValueChangedDelay > 0;
        Timer buffer;
        void RestartBuffer()
        {
            if (buffer == null) { buffer = new Timer(); buffer.Tick += (s, e) => { buffer.Stop(); OnEditValueChanged(); }; }
            buffer.Stop();
            buffer.Interval = ((RepositoryItemTextEdit)item).EditValueChangedDelay;
            buffer.Start();
        }
        protected override void OnLeave(EventArgs e)
        {
            if (!ParsesWhileTyping && !ReadOnly) EditValue = ParseText(base.Text);
            base.OnLeave(e);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter && !Multiline)
            {
                if (!ParsesWhileTyping && !ReadOnly) EditValue = ParseText(base.Text);
                if (EnterMoveNextControl) Parent?.SelectNextControl(this, true, true, true, true);
            }
            base.OnKeyDown(e);
        }

        /// <summary>Brings the settings (read-only, length, buttons, appearance) to the text box.</summary>
        protected virtual void OnPropertiesChanged()
        {
            var t = item as RepositoryItemTextEdit;
            var b = item as RepositoryItemButtonEdit;
            base.ReadOnly = item.ReadOnly || (b != null && b.TextEditStyle != TextEditStyles.Standard) || ForceReadOnlyText;
            if (base.ReadOnly && !item.ReadOnly) BackColor = SystemColors.Window;
            // A MaxLength of 0 or less caps the text at 32767 characters in this stub, unlike
            // DevExpress, where 0 means the length has no limit.
            if (t != null) MaxLength = t.MaxLength > 0 ? t.MaxLength : 32767;
            if (b != null) BuildButtons(b);
            item.Appearance.ApplyTo(this);
            if (!settingText && IsHandleCreated) ShowDisplayText();
        }
        /// <summary>Editors whose text is only shown (lookups) keep the text box read-only.</summary>
        protected virtual bool ForceReadOnlyText => false;

        void BuildButtons(RepositoryItemButtonEdit b)
        {
            var visible = ShownButtons(b.Buttons).Where(x => x.Visible).ToList();
            if (buttonPanel == null && visible.Count == 0) return;
            if (buttonPanel == null) { buttonPanel = new Panel { Dock = DockStyle.Right, Cursor = Cursors.Default }; Controls.Add(buttonPanel); }
            buttonPanel.Controls.Clear();
            int h = Math.Max(ClientSize.Height, 16), x = 0;
            foreach (var eb in visible)
            {
                int w = eb.Width > 0 ? eb.Width : (eb.Kind == ButtonPredefines.SpinUp || eb.Kind == ButtonPredefines.SpinDown ? 14 : 18);
                var btn = new EditorButtonControl(eb) { Enabled = eb.Enabled && !item.ReadOnly, TabStop = false, Bounds = new Rectangle(x, 0, w, h) };
                btn.Click += (s, e) => OnButtonClick(eb);
                buttonPanel.Controls.Add(btn);
                x += w;
            }
            buttonPanel.Width = x;
            buttonPanel.Visible = x > 0;
            KeepTextOffButtons(x);
        }
        /// <summary>Mono's text box right-aligns its text to its full width, under the buttons: its document's right margin takes them in.</summary>
        void KeepTextOffButtons(int buttons) => SetTextMargin("right_margin", ref textMargin, buttons);
        /// <summary>Sets a margin of Mono's text box document to its own plus <paramref name="extra"/> and lays the text out again.</summary>
        void SetTextMargin(string name, ref int? own, int extra)
        {
            var doc = typeof(TextBoxBase).GetField("document", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(this);
            var margin = doc?.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance);
            if (margin == null) return;
            own = own ?? (int)margin.GetValue(doc);
            margin.SetValue(doc, own + extra);
            typeof(TextBoxBase).GetMethod("CalculateDocument", BindingFlags.NonPublic | BindingFlags.Instance)?.Invoke(this, null);
        }
        int? textMargin, leftTextMargin;
        PictureBox errorIcon;
        ToolTip errorTip;
        /// <summary>The error DXErrorProvider sets on the editor: its icon inside the editor at its left (ErrorIconAlignment MiddleLeft),
        /// the text moved right of it, the error as the icon's tooltip; an empty error takes the icon away.</summary>
        internal void ShowError(Icon icon, string errorText)
        {
            bool show = !string.IsNullOrEmpty(errorText);
            if (errorIcon == null && !show) return;
            if (errorIcon == null)
            {
                errorIcon = new PictureBox { Dock = DockStyle.Left, Width = icon.Width + 2, SizeMode = PictureBoxSizeMode.CenterImage, Image = icon.ToBitmap(), Cursor = Cursors.Default };
                errorTip = new ToolTip { ShowAlways = true };
                Controls.Add(errorIcon);
            }
            errorTip.SetToolTip(errorIcon, show ? errorText : null);
            errorIcon.Visible = show;
            SetTextMargin("left_margin", ref leftTextMargin, show ? errorIcon.Width : 0);
        }
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (buttonPanel != null) foreach (Control c in buttonPanel.Controls) c.Height = Math.Max(ClientSize.Height, 16);
        }
        protected virtual void OnButtonClick(EditorButton button) { }
        protected RepositoryItem Item => item;
        /// <summary>The buttons shown: the collection's, or the editor's default button while it is empty.</summary>
        protected virtual IEnumerable<EditorButton> ShownButtons(EditorButtonCollection buttons) =>
            buttons.Count > 0 || DefaultButton == null ? buttons.Cast<EditorButton>() : new[] { DefaultButton };
        protected virtual EditorButton DefaultButton => null;
        /// <summary>An editor sizes its height to its text (auto height); its width stays as set.</summary>
        public override Size GetPreferredSize(Size proposedSize) => new Size(Width, base.GetPreferredSize(proposedSize).Height);
    }

    /// <summary>A single-line (or memo) text editor; the base of the button and drop-down editors.</summary>
    public partial class TextEdit : BaseEdit
    {
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)Item;
    }

    /// <summary>An editor button: its image, caption or a drawn glyph (arrow, dots, cross).</summary>
    internal sealed class EditorButtonControl : Button
    {
        readonly EditorButton button;
        public EditorButtonControl(EditorButton button)
        {
            this.button = button;
            Image = button.ImageOptions?.Image;
            Text = Image == null && !string.IsNullOrEmpty(button.Caption) ? button.Caption : "";
            FlatStyle = FlatStyle.Flat; FlatAppearance.BorderSize = 0; BackColor = SystemColors.Control; Cursor = Cursors.Default;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Image != null || Text.Length > 0) return;
            var g = e.Graphics; int cx = Width / 2, cy = Height / 2;
            using (var b = new SolidBrush(Enabled ? SystemColors.ControlText : SystemColors.GrayText))
            using (var p = new Pen(b, 1.5f))
                switch (button.Kind)
                {
                    case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: case ButtonPredefines.SpinDown:
                        g.FillPolygon(b, new[] { new Point(cx - 4, cy - 2), new Point(cx + 4, cy - 2), new Point(cx, cy + 3) }); break;
                    case ButtonPredefines.Up: case ButtonPredefines.SpinUp: case ButtonPredefines.Plus:
                        g.FillPolygon(b, new[] { new Point(cx - 4, cy + 2), new Point(cx + 4, cy + 2), new Point(cx, cy - 3) }); break;
                    case ButtonPredefines.Delete: case ButtonPredefines.Close: case ButtonPredefines.Clear:
                        g.DrawLine(p, cx - 3, cy - 3, cx + 3, cy + 3); g.DrawLine(p, cx - 3, cy + 3, cx + 3, cy - 3); break;
                    default:
                        for (int i = -1; i <= 1; i++) g.FillRectangle(b, cx + i * 4 - 1, cy, 2, 2); break;
                }
        }
    }

    public partial class MemoEdit : TextEdit
    {
        public MemoEdit() { Multiline = true; AcceptsReturn = true; ScrollBars = ScrollBars.Vertical; WordWrap = true; }
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemMemoEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)Item;
    }

    public partial class ButtonEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemButtonEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)Item;
        public event ButtonPressedEventHandler ButtonClick;
        protected override EditorButton DefaultButton => defaultButton ?? (defaultButton = new EditorButton(GetType() == typeof(ButtonEdit) ? ButtonPredefines.Ellipsis : ButtonPredefines.Combo));
        EditorButton defaultButton;
        protected override void OnButtonClick(EditorButton button) => PerformClick(button);
        public void PerformClick(EditorButton button)
        {
            var e = new ButtonPressedEventArgs(button);
            ButtonClick?.Invoke(this, e);
            Properties.RaiseButtonClick(this, e);
        }
    }

    public partial class SpinEdit : ButtonEdit
    {
        public SpinEdit() { SetEditValueSilently(0m); }
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemSpinEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)Item;
        /// <summary>Text the code sets is the value it stands for, as typed text is.</summary>
        public override string Text { get => base.Text; set { base.Text = value; EditValue = ParseText(value); } }
        /// <summary>The value follows the typing; once the editor is left it shows the value's text.</summary>
        protected override void OnLeave(EventArgs e) { ShowDisplayText(); base.OnLeave(e); }
        static readonly EditorButton[] spinButtons = { new EditorButton(ButtonPredefines.SpinUp), new EditorButton(ButtonPredefines.SpinDown) };
        protected override IEnumerable<EditorButton> ShownButtons(EditorButtonCollection buttons) => spinButtons;
        public decimal Value
        {
            get { try { return EditValue == null || EditValue is DBNull ? 0m : Convert.ToDecimal(EditValue); } catch (FormatException) { return 0m; } }
            set => EditValue = Properties.Clamp(value);
        }
        protected override object ParseText(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return Properties.AllowNullInput == DefaultBoolean.True ? null : (object)0m;
            return decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d) ? Properties.Clamp(Properties.IsFloatValue ? d : Math.Round(d)) : EditValue;
        }
        protected override void OnButtonClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.SpinUp) Value += Properties.Increment;
            else if (button.Kind == ButtonPredefines.SpinDown) Value -= Properties.Increment;
            else base.OnButtonClick(button);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (!ReadOnly && e.KeyCode == Keys.Up) { Value += Properties.Increment; e.Handled = true; }
            else if (!ReadOnly && e.KeyCode == Keys.Down) { Value -= Properties.Increment; e.Handled = true; }
            base.OnKeyDown(e);
        }
    }

    /// <summary>The Windows Forms drop-down an editor's popup is shown in.</summary>
    internal sealed class PopupHost
    {
        ToolStripDropDown dropDown;
        bool forced;
        public bool IsOpen => dropDown != null && dropDown.Visible;
        public event EventHandler<ToolStripDropDownClosedEventArgs> Closed;
        /// <summary>Asked before the drop-down closes (except on a forced close); false keeps it open.</summary>
        public Func<bool> CanClose;
        public void Show(Control owner, Control content, Size size)
        {
            Close();
            content.Size = size;
            var host = new ToolStripControlHost(content) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = size };
            dropDown = new KeysToContentDropDown { Padding = Padding.Empty, AutoClose = true };
            dropDown.Items.Add(host);
            var dd = dropDown;
            dd.Closing += (s, e) => { if (!forced && CanClose != null && !CanClose()) e.Cancel = true; };
            dd.Closed += (s, e) =>
            {
                dd.Items.Clear();
                Closed?.Invoke(owner, e);
                // The host goes once the closing click or key is handled. It would take its content along, so a content handed
                // back to a parent of its own (a PopupContainerControl) only spares it its finalizer. The drop-down stays: Mono
                // keeps a closed drop-down as the strip with keyboard capture until the next click or key.
                if (owner.IsHandleCreated) owner.BeginInvoke(new Action(() => { if (content.Parent == null) host.Dispose(); else GC.SuppressFinalize(host); }));
            };
            dd.Show(owner, new Point(0, owner.Height));
            content.Focus();
        }
        public void Close() { if (IsOpen) dropDown.Close(ToolStripDropDownCloseReason.CloseCalled); }
        public void ForceClose() { forced = true; try { Close(); } finally { forced = false; } }
        /// <summary>Mono's drop-down takes the keys while it is open, as a menu does (arrows and Enter choose its items):
        /// here they go on to the content, and Escape still closes it.</summary>
        sealed class KeysToContentDropDown : ToolStripDropDown
        {
            protected override bool ProcessDialogKey(Keys keyData) => keyData == Keys.Escape && base.ProcessDialogKey(keyData);
        }
    }

    /// <summary>A text editor whose drop-down button (or click) opens a popup.</summary>
    public partial class PopupBaseEdit : ButtonEdit
    {
        readonly PopupHost popup = new PopupHost();
        bool accept;
        public PopupBaseEdit() { popup.Closed += (s, e) => OnPopupClosed(); popup.CanClose = () => { var e = new CancelEventArgs(); OnQueryCloseUp(e); return !e.Cancel; }; }
        public event CancelEventHandler QueryCloseUp;
        protected virtual void OnQueryCloseUp(CancelEventArgs e) => QueryCloseUp?.Invoke(this, e);
        /// <summary>Closes the popup whatever QueryCloseUp says, without taking its value.</summary>
        public void ForceClosePopup() => popup.ForceClose();
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemPopupBase();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)Item;
        public bool IsPopupOpen => popup.IsOpen;
        public event EventHandler Popup;
        internal void RaisePopup() => Popup?.Invoke(this, EventArgs.Empty);
        public event CloseUpEventHandler CloseUp;
        public event ClosedEventHandler Closed;
        protected override void OnButtonClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.Combo || button.Kind == ButtonPredefines.DropDown) { if (IsPopupOpen) ClosePopup(); else ShowPopup(); }
            else base.OnButtonClick(button);
        }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (ReadOnly && !Properties.ReadOnly && !IsPopupOpen) ShowPopup();
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.Alt && e.KeyCode == Keys.Down || e.KeyCode == Keys.F4) { ShowPopup(); e.Handled = true; }
            base.OnKeyDown(e);
        }
        /// <summary>The control the popup shows; null for none.</summary>
        protected virtual Control CreatePopupContent() => null;
        /// <summary>The value the popup chose, taken when it closes with acceptance.</summary>
        protected virtual object GetPopupValue() => EditValue;
        protected virtual void OnPopupClosing() { }
        public virtual void ShowPopup()
        {
            if (Properties.ReadOnly || !Enabled) return;
            var content = CreatePopupContent();
            if (content == null) return;
            accept = false;
            var size = Properties.PopupFormSize;
            if (size.Width <= 0 || Properties.PopupWidthMode == PopupWidthMode.UseEditorWidth) size.Width = Math.Max(Width, size.Width > 0 && Properties.PopupWidthMode != PopupWidthMode.UseEditorWidth ? size.Width : Width);
            if (size.Height <= 0) size.Height = content.Height > 0 && content.Height != 100 ? content.Height : Math.Min(300, 18 * Math.Max(Properties.DropDownRows, 3) + 4);
            popup.Show(this, content, size);
            RaisePopup();
        }
        /// <summary>Closes the popup and takes its value.</summary>
        public void ClosePopup() { accept = true; popup.Close(); }
        internal void AcceptOnClose() => accept = true;
        void OnPopupClosed()
        {
            var e = new CloseUpEventArgs(accept ? GetPopupValue() : EditValue, accept, accept ? PopupCloseMode.Normal : PopupCloseMode.Cancel);
            OnPopupClosing();
            CloseUp?.Invoke(this, e);
            Properties.RaiseCloseUp(this, e);
            if (e.AcceptValue) EditValue = e.Value;
            Closed?.Invoke(this, new ClosedEventArgs());
            accept = false;
        }
    }

    public partial class ComboBoxEdit : PopupBaseEdit
    {
        int lastIndex = -1;
        ListBox list;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemComboBox();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)Item;
        public event EventHandler SelectedIndexChanged;
        public int SelectedIndex
        {
            get => IndexOfValue(EditValue);
            set => EditValue = value >= 0 && value < Properties.Items.Count ? ItemValue(Properties.Items[value]) : null;
        }
        /// <summary>The value an item stands for (an image combo item: its Value; else the item itself).</summary>
        protected virtual object ItemValue(object item) => item is ImageComboBoxItem i ? i.Value : item;
        public event EventHandler SelectedValueChanged;
        public object SelectedItem { get => SelectedIndex >= 0 ? Properties.Items[SelectedIndex] : null; set => EditValue = value; }
        int IndexOfValue(object v)
        {
            for (int k = 0; k < Properties.Items.Count; k++) if (Equals(ItemValue(Properties.Items[k]), v)) return k;
            if (v != null) for (int k = 0; k < Properties.Items.Count; k++) if (Convert.ToString(ItemValue(Properties.Items[k])) == Convert.ToString(v)) return k;
            return -1;
        }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            int i = SelectedIndex;
            if (Item.IsLoading) lastIndex = i;
            if (i != lastIndex) { lastIndex = i; SelectedIndexChanged?.Invoke(this, EventArgs.Empty); SelectedValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        protected override Control CreatePopupContent()
        {
            list = new ListBox { IntegralHeight = false, BorderStyle = BorderStyle.None };
            foreach (var i in Properties.Items) list.Items.Add(i);
            list.SelectedIndex = SelectedIndex;
            list.Click += (s, e) => { if (list.SelectedIndex >= 0) ClosePopup(); };
            list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) ClosePopup(); };
            list.Height = Math.Min(Properties.DropDownRows, Math.Max(1, list.Items.Count)) * list.ItemHeight + 4;
            return list;
        }
        protected override object GetPopupValue() => list != null && list.SelectedIndex >= 0 ? ItemValue(Properties.Items[list.SelectedIndex]) : EditValue;
    }

    public partial class DateEdit : PopupBaseEdit
    {
        MonthCalendar calendar;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemDateEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)Item;
        protected override bool ParsesWhileTyping => false;
        /// <summary>The date; DateTime.MinValue while the editor is empty.</summary>
        public DateTime DateTime
        {
            get => EditValue is DateTime d ? d : (EditValue == null || EditValue is DBNull ? DateTime.MinValue : Convert.ToDateTime(EditValue));
            set => EditValue = value;
        }
        protected override object ParseText(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            var f = Properties.FormatFor();
            if (!string.IsNullOrEmpty(f) && DateTime.TryParseExact(text, f, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out var exact)) return exact;
            return DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out var d) ? d : EditValue;
        }
        protected override Control CreatePopupContent()
        {
            calendar = new MonthCalendar { MaxSelectionCount = 1 };
            if (EditValue is DateTime d) calendar.SetDate(d);
            calendar.DateSelected += (s, e) => ClosePopup();
            Properties.PopupFormSize = calendar.Size + new Size(2, 2);
            return calendar;
        }
        protected override object GetPopupValue() => calendar == null ? EditValue : (object)(calendar.SelectionStart.Date + (EditValue is DateTime d ? d.TimeOfDay : TimeSpan.Zero));
    }

    /// <summary>The lookup editors: EditValue is the ValueMember of a row of DataSource, the text its DisplayMember.</summary>
    public partial class LookUpEditBase : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemLookUpEditBase();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)Item;
        /// <summary>
        /// Keeps the lookups' text box read-only, so no text can be typed to find a row.
        /// DevExpress's LookUpEdit, by default, accepts typing and completes it from the rows.
        /// </summary>
        protected override bool ForceReadOnlyText => true;
        public object GetSelectedDataRow() => Properties.GetDataSourceRowByKeyValue(EditValue);
        public object GetColumnValue(string fieldName) => RepositoryItemLookUpEditBase.Field(GetSelectedDataRow(), fieldName);
        public int ItemIndex => Properties.GetDataSourceRowIndex(EditValue);
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if ((e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back) && !Properties.ReadOnly) { EditValue = null; e.Handled = true; }
            base.OnKeyDown(e);
        }
    }
    public partial class LookUpEdit : LookUpEditBase
    {
        DataGridView rowsView;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemLookUpEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)Item;
        protected override Control CreatePopupContent()
        {
            var rows = Properties.Rows();
            var cols = Properties.Columns.Cast<LookUpColumnInfo>().Where(c => c.Visible).ToList();
            if (cols.Count == 0) cols.Add(new LookUpColumnInfo(Properties.DisplayMember, Properties.DisplayMember));
            rowsView = new DataGridView
            {
                ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, BorderStyle = BorderStyle.None,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                ColumnHeadersVisible = Properties.ShowHeader && cols.Count > 1, BackgroundColor = SystemColors.Window,
                // A binding context of its own keeps the current row when the closing drop-down lets the grid go.
                BindingContext = new BindingContext()
            };
            foreach (var c in cols) rowsView.Columns.Add(c.FieldName, c.Caption);
            foreach (var r in rows) rowsView.Rows.Add(cols.Select(c => (object)Properties.GetDisplayTextOf(r, c)).ToArray());
            rowsView.CellClick += (s, e) => { if (e.RowIndex >= 0) ClosePopup(); };
            rowsView.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) { e.Handled = true; ClosePopup(); } };
            rowsView.Height = Math.Min(Properties.DropDownRows, Math.Max(1, rows.Count)) * rowsView.RowTemplate.Height + (rowsView.ColumnHeadersVisible ? rowsView.ColumnHeadersHeight : 0) + 4;
            return rowsView;
        }
        protected override object GetPopupValue() => rowsView?.CurrentRow == null ? EditValue : Properties.GetKeyValue(rowsView.CurrentRow.Index);
        /// <summary>The chosen row is made current once the grid is shown: Mono's grid makes its first row current as its handle is made.</summary>
        public override void ShowPopup()
        {
            base.ShowPopup();
            int sel = ItemIndex;
            if (IsPopupOpen && sel >= 0 && sel < rowsView.Rows.Count) rowsView.CurrentCell = rowsView.Rows[sel].Cells[0];
        }
    }

    /// <summary>A lookup whose drop-down is a grid showing Properties.PopupView's columns.</summary>
    public partial class GridLookUpEditBase : LookUpEditBase
    {
        DevExpress.XtraGrid.GridControl grid;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemGridLookUpEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemGridLookUpEditBase Properties => (RepositoryItemGridLookUpEditBase)Item;
        protected virtual bool ShowFindBox => false;
        protected override Control CreatePopupContent()
        {
            var panel = new Panel { Height = 260 };
            // The drop-down is no form's child, so the grid is given the BindingContext that its rows need.
            grid = new DevExpress.XtraGrid.GridControl { Dock = DockStyle.Fill, BindingContext = new BindingContext() };
            grid.MainView = Properties.PopupView;
            grid.DataSource = Properties.DataSource;
            panel.Controls.Add(grid);
            if (ShowFindBox)
            {
                var find = new TextBox { Dock = DockStyle.Top };
                find.TextChanged += (s, e) => Properties.PopupView.ApplyFindFilter(find.Text);
                panel.Controls.Add(find);
            }
            var row = GetSelectedDataRow();
            if (row != null) Properties.PopupView.FocusedRowHandle = Properties.PopupView.FindRow(row);
            grid.CellClick += (s, e) => { if (e.RowIndex >= 0) ClosePopup(); };
            grid.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) { e.Handled = true; ClosePopup(); } };
            return panel;
        }
        protected override object GetPopupValue()
        {
            var v = Properties.PopupView;
            var row = v.GetRow(v.FocusedRowHandle);
            return row == null ? EditValue : RepositoryItemLookUpEditBase.Field(row, Properties.ValueMember);
        }
        protected override void OnPopupClosing() { if (grid != null) { grid.MainView = null; grid = null; } }
    }
    public partial class GridLookUpEdit : GridLookUpEditBase
    {
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)Item;
    }
    public partial class SearchLookUpEdit : GridLookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemSearchLookUpEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemSearchLookUpEdit Properties => (RepositoryItemSearchLookUpEdit)Item;
        protected override bool ShowFindBox => true;
    }

    /// <summary>The panel a PopupContainerEdit shows as its drop-down.</summary>
    public partial class PopupContainerControl : PanelControl
    {
        public PopupContainerControl() { Visible = false; BorderStyle = BorderStyles.Simple; }
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    public partial class PopupContainerEdit : PopupBaseEdit
    {
        Control parentBefore; Point locationBefore;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemPopupContainerEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)Item;
        protected override bool ForceReadOnlyText => true;
        protected override Control CreatePopupContent()
        {
            var pc = Properties.PopupControl;
            if (pc == null) return null;
            pc.OwnerEdit = this;
            parentBefore = pc.Parent; locationBefore = pc.Location;
            parentBefore?.Controls.Remove(pc);
            pc.Visible = true;
            if (Properties.PopupFormSize.IsEmpty) Properties.PopupFormSize = pc.Size;
            return pc;
        }
        protected override void OnPopupClosing()
        {
            var pc = Properties.PopupControl;
            if (pc == null || parentBefore == null) return;
            pc.Visible = false; pc.Location = locationBefore;
            parentBefore.Controls.Add(pc);
            parentBefore = null;
        }
    }

    /// <summary>A drop-down list of check boxes; EditValue is the checked values joined by the separator.</summary>
    public partial class CheckedComboBoxEdit : PopupContainerEdit, DevExpress.Utils.Win.IPopupControl
    {
        CheckedListBoxControl list;
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemCheckedComboBoxEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)Item;
        /// <summary>The open popup. The callers reach its list as PopupWindow.Controls(3).Controls(0): the first three
        /// places stand for the popup's footer controls, which this stand-in does not draw.</summary>
        public Control PopupWindow { get; private set; }
        protected override Control CreatePopupContent()
        {
            list = new CheckedListBoxControl { CheckOnClick = true, IntegralHeight = false, BorderStyle = BorderStyle.None, Dock = DockStyle.Fill };
            foreach (CheckedListBoxItem i in Properties.Items) list.Items.Add(i, i.CheckState);
            list.ItemCheck += (s, e) => AcceptOnClose();
            var holder = new Panel { Dock = DockStyle.Fill };
            holder.Controls.Add(list);
            PopupWindow = new Panel { Height = Math.Min(Math.Max(Properties.DropDownRows, 7), Math.Max(1, list.Items.Count)) * list.ItemHeight + 6 };
            PopupWindow.Controls.AddRange(new Control[] { new Panel { Visible = false }, new Panel { Visible = false }, new Panel { Visible = false }, holder });
            return PopupWindow;
        }
        protected override object GetPopupValue()
        {
            if (list != null) for (int i = 0; i < list.Items.Count; i++) ((CheckedListBoxItem)list.Items[i]).CheckState = list.GetItemCheckState(i);
            return Properties.CheckedValue();
        }
        protected override void OnEditValueChanged()
        {
            if (!Properties.SetCheckedFlags(EditValue)) Properties.SetChecked(EditValue);
            ShowDisplayText();
            base.OnEditValueChanged();
        }
        protected override string GetDisplayText() => Properties.CheckedDisplayText();
        /// <summary>Sets the edit value and checks the items it names.</summary>
        public void SetEditValue(object value) { Properties.SetChecked(value); EditValue = value; }
        public void CheckAll() { foreach (CheckedListBoxItem i in Properties.Items) i.CheckState = CheckState.Checked; EditValue = Properties.CheckedValue(); }
    }

    public enum TokenEditHitTest { None, Token, Glyph, TextArea, Button }
    public partial class TokenEditHitInfo
    {
        public TokenEditHitTest HitTest { get; internal set; }
    }
    public partial class TokenEditToken
    {
        public TokenEditToken(string description, object value) { Description = description; Value = value; }
        public string Description { get; set; }
        public object Value { get; set; }
        public override string ToString() => Description;
    }
    public partial class TokenEditTokenCollection : List<TokenEditToken>
    {
        public TokenEditToken AddToken(string description, object value) { var t = new TokenEditToken(description, value); Add(t); return t; }
        /// <summary>
        /// Does nothing in this stub, unlike DevExpress, where BeginUpdate holds back the
        /// collection's change notifications until the matching EndUpdate.
        /// </summary>
        public void BeginUpdate() { }
        /// <summary>
        /// Empty as well, so nothing is refreshed when an update ends.
        /// </summary>
        public void EndUpdate() { }
    }
    public partial class TokenEditSeparatorCollection : List<string> { }
    public partial class TokenEditValidateTokenEventArgs : EventArgs
    {
        public TokenEditValidateTokenEventArgs(string description) { Value = description; }
        public object Value { get; set; }
        public bool IsValid { get; set; }
    }
    public delegate void TokenEditValidateTokenEventHandler(object sender, TokenEditValidateTokenEventArgs e);

    /// <summary>Tokens typed as text, separated by commas; the drop-down lists the known tokens to add.</summary>
    public partial class TokenEdit : TextEdit
    {
        readonly PopupHost popup = new PopupHost();
        CheckedListBox list;
        public TokenEdit() { popup.Closed += (s, e) => OnTokensPicked(); }
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemTokenEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemTokenEdit Properties => (RepositoryItemTokenEdit)Item;
        public event TokenEditValidateTokenEventHandler ValidateToken;
        protected override bool ParsesWhileTyping => false;
        public bool IsPopupOpen => popup.IsOpen;
        string Sep => Properties.EditValueSeparatorChar.ToString();
        List<string> Parts(object v) => Convert.ToString(v is DBNull ? null : v).Split(new[] { Properties.EditValueSeparatorChar, ',', ';' }).Select(s => s.Trim()).Where(s => s.Length > 0).ToList();
        protected override string GetDisplayText() => string.Join(", ", Parts(EditValue).Select(p => Properties.Tokens.FirstOrDefault(t => Convert.ToString(t.Value) == p)?.Description ?? p));
        /// <summary>Typed text becomes tokens: known descriptions give their values, new ones must pass ValidateToken.</summary>
        protected override object ParseText(string text)
        {
            var values = new List<string>();
            foreach (var p in Parts(text))
            {
                var known = Properties.Tokens.FirstOrDefault(t => string.Equals(t.Description, p, StringComparison.CurrentCultureIgnoreCase));
                if (known != null) { values.Add(Convert.ToString(known.Value)); continue; }
                var e = new TokenEditValidateTokenEventArgs(p);
                ValidateToken?.Invoke(this, e);
                Properties.RaiseValidateToken(this, e);
                if (e.IsValid) { Properties.Tokens.AddToken(p, e.Value ?? p); values.Add(Convert.ToString(e.Value ?? p)); }
            }
            return values.Count == 0 ? null : string.Join(Sep, values);
        }
        /// <summary>
        /// This stub judges a hit by the text character under the point, so it only ever returns
        /// None, Token or TextArea. DevExpress tests the drawn tokens and can also report Glyph
        /// over a token's glyph and Button over the editor's buttons.
        /// </summary>
        public TokenEditHitInfo CalcHitInfo(Point pt)
        {
            if (!ClientRectangle.Contains(pt)) return new TokenEditHitInfo();
            int i = GetCharIndexFromPosition(pt);
            bool onText = i >= 0 && i < base.Text.Length - 1 && base.Text[i] != ',' && base.Text[i] != ' ';
            return new TokenEditHitInfo { HitTest = onText ? TokenEditHitTest.Token : TokenEditHitTest.TextArea };
        }
        public void ShowPopup()
        {
            if (Properties.ReadOnly || IsPopupOpen || Properties.Tokens.Count == 0) return;
            var chosen = new HashSet<string>(Parts(EditValue));
            list = new CheckedListBox { CheckOnClick = true, IntegralHeight = false, BorderStyle = BorderStyle.None };
            foreach (var t in Properties.Tokens) list.Items.Add(t, chosen.Contains(Convert.ToString(t.Value)));
            popup.Show(this, list, new Size(Width, Math.Min(10, list.Items.Count) * list.ItemHeight + 6));
        }
        void OnTokensPicked()
        {
            if (list == null) return;
            var typedOnly = Parts(EditValue).Where(p => !Properties.Tokens.Any(t => Convert.ToString(t.Value) == p));
            var picked = list.CheckedItems.Cast<TokenEditToken>().Select(t => Convert.ToString(t.Value));
            var all = typedOnly.Concat(picked).ToList();
            list = null;
            EditValue = all.Count == 0 ? null : string.Join(Sep, all);
        }
    }

    /// <summary>A check box that EditValue ticks (ValueChecked, or true).</summary>
    public partial class CheckEdit : CheckBox
    {
        readonly RepositoryItemCheckEdit item;
        public CheckEdit()
        {
            item = (RepositoryItemCheckEdit)CreateRepositoryItemCore();
            item.OwnerEdit = this;
            item.PropertiesChanged += (s, e) => { if (!string.IsNullOrEmpty(item.Caption)) base.Text = item.Caption; };
            AutoCheck = false;
            item.Appearance.Bind(this);
            AutoSize = false;
        }
        protected virtual RepositoryItem CreateRepositoryItemCore() => new RepositoryItemCheckEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RepositoryItemCheckEdit Properties => item;
        public object StyleController { get; set; }
        public object MenuManager { get; set; }
        public bool IsModified { get; set; }
        /// <summary>Ticks the box for ValueChecked (or true); an empty value leaves it grayed or clear.
        /// Read back: ValueChecked when ticked, ValueUnchecked when clear, ValueGrayed (null) when grayed.</summary>
        public object EditValue
        {
            get => CheckState == CheckState.Checked ? item.ValueChecked : CheckState == CheckState.Unchecked ? item.ValueUnchecked : item.ValueGrayed;
            set
            {
                if (value == null || value is DBNull) CheckState = item.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
                else Checked = RepositoryItemLookUpEditBase.SameValue(value, item.ValueChecked) || (item.ValueChecked is bool && value is bool b && b);
            }
        }
        protected override void OnCheckedChanged(EventArgs e) { if (!item.IsLoading) base.OnCheckedChanged(e); }
        protected override void OnCheckStateChanged(EventArgs e)
        {
            base.OnCheckStateChanged(e);
            if (item.IsLoading) return;
            IsModified = true;
            item.RaiseCheckedChanged(this, EventArgs.Empty);
        }
    }

    public partial class PictureEdit : PictureBox
    {
        readonly RepositoryItemPictureEdit item = new RepositoryItemPictureEdit();
        public PictureEdit()
        {
            item.OwnerEdit = this;
            item.PropertiesChanged += (s, e) => base.SizeMode = ToSizeMode(item.SizeMode);
        }
        /// <summary>
        /// Squeeze maps to Zoom in this stub, so a picture smaller than the editor is enlarged.
        /// DevExpress's Squeeze shows a picture that fits at its own size and only shrinks a larger
        /// one.
        /// </summary>
        static PictureBoxSizeMode ToSizeMode(PictureSizeMode m) =>
            m == PictureSizeMode.Stretch ? PictureBoxSizeMode.StretchImage : m == PictureSizeMode.Zoom || m == PictureSizeMode.Squeeze ? PictureBoxSizeMode.Zoom : PictureBoxSizeMode.Normal;
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RepositoryItemPictureEdit Properties => item;
    }

    public partial class RadioGroup : Panel
    {
        readonly RepositoryItemRadioGroup item = new RepositoryItemRadioGroup();
        int selectedIndex = -1;
        bool building;
        public RadioGroup()
        {
            item.OwnerEdit = this;
            item.PropertiesChanged += (s, e) => Build();
            item.Appearance.Bind(this);
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RepositoryItemRadioGroup Properties => item;
        public object StyleController { get; set; }
        public event EventHandler SelectedIndexChanged;
        public int SelectedIndex
        {
            get => selectedIndex;
            set
            {
                if (value == selectedIndex) return;
                selectedIndex = value;
                building = true;
                for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value;
                building = false;
                if (item.IsLoading) return;
                SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public object EditValue
        {
            get => selectedIndex >= 0 && selectedIndex < item.Items.Count ? item.Items[selectedIndex].Value : null;
            set { editValue = value; SelectedIndex = item.Items.GetItemIndexByValue(value); }
        }
        object editValue; // a value set before its item is added (the designer sets it before the items) selects that item once it is
        void Build()
        {
            if (selectedIndex < 0 && editValue != null) selectedIndex = item.Items.GetItemIndexByValue(editValue);
            building = true;
            Controls.Clear();
            for (int i = 0; i < item.Items.Count; i++)
            {
                int k = i;
                var rb = new RadioButton { Text = item.Items[i].Description, Enabled = item.Items[i].Enabled && !item.ReadOnly, Checked = i == selectedIndex, Tag = item.Items[i].Value };
                rb.CheckedChanged += (s, e) => { if (!building && rb.Checked) SelectedIndex = k; };
                Controls.Add(rb);
            }
            building = false;
            LayoutItems();
        }
        void LayoutItems()
        {
            int n = Controls.Count; if (n == 0) return;
            var widths = ColumnWidths();
            int cols = widths.Length, rows = (n + cols - 1) / cols, h = Math.Max(18, ClientSize.Height / rows);
            for (int i = 0; i < n; i++) Controls[i].SetBounds(widths.Take(i % cols).Sum() + 2, i / cols * h, widths[i % cols] - 2, Math.Min(h, 24));
        }
        /// <summary>Columns 0 fits the items to the editor's size: the rows its height holds (18 pixels a row) in as few columns
        /// as they need, fewer while those do not stand side by side in its width, each column as wide as its widest item
        /// (glyph and text) with the room left shared among them.</summary>
        int[] ColumnWidths()
        {
            if (item.Columns > 0) return Enumerable.Repeat(Math.Max(1, ClientSize.Width / item.Columns), item.Columns).ToArray();
            var need = Controls.Cast<Control>().Select(c => TextRenderer.MeasureText(c.Text, c.Font).Width + 22).ToArray();
            int rowsHeld = Math.Max(1, ClientSize.Height / 18);
            for (int cols = (need.Length + rowsHeld - 1) / rowsHeld; ; cols--)
            {
                var widths = Enumerable.Range(0, cols).Select(j => need.Where((w, i) => i % cols == j).Max()).ToArray();
                int spare = ClientSize.Width - widths.Sum();
                if (spare >= 0 || cols == 1) return widths.Select(w => Math.Max(1, w + spare / cols)).ToArray();
            }
        }
        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutItems(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); LayoutItems(); }
    }

    public partial class ProgressBarControl : ProgressBar
    {
        readonly RepositoryItemProgressBar item = new RepositoryItemProgressBar();
        public ProgressBarControl() { item.OwnerEdit = this; item.PropertiesChanged += (s, e) => { Minimum = item.Minimum; Maximum = item.Maximum; Step = item.Step; }; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RepositoryItemProgressBar Properties => item;
        public object StyleController { get; set; }
        public object EditValue { get => Value; set => Position = Convert.ToInt32(value ?? 0); }
        public int Position { get => Value; set => Value = Math.Max(Minimum, Math.Min(Maximum, value)); }
        public new int Maximum { get => base.Maximum; set { base.Maximum = value; if (item.Maximum != value) item.Maximum = value; } }
        public new void Increment(int value) => Position = Position + value;
    }

    public partial class ListBoxDrawItemEventArgs : EventArgs
    {
        /// <summary>
        /// The arguments carry only the appearance and the item in this stub. DevExpress's
        /// ListBoxDrawItemEventArgs also gives the graphics cache, the bounds, the index, the state
        /// and a Handled flag for drawing the item oneself.
        /// </summary>
        public ListBoxDrawItemEventArgs(AppearanceObject appearance, object item) { Appearance = appearance; Item = item; }
        public AppearanceObject Appearance { get; }
        public object Item { get; }
    }
    public delegate void ListBoxDrawItemEventHandler(object sender, ListBoxDrawItemEventArgs e);

    /// <summary>A checked list; its DrawItem lets the code colour each item.</summary>
    public partial class CheckedListBoxControl : CheckedListBox
    {
        public new event ListBoxDrawItemEventHandler DrawItem;
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (DrawItem != null && e.Index >= 0)
            {
                var a = new AppearanceObject();
                var item = base.Items[e.Index];
                DrawItem(this, new ListBoxDrawItemEventArgs(a, item is CheckedListBoxItem c ? c.Value : item));
                // Only the fore colour the handler sets is used; a back colour or font set on the
                // appearance is ignored in this stub, unlike DevExpress, which paints the item
                // with the whole appearance.
                if (!a.ForeColor.IsEmpty) { base.OnDrawItem(new DrawItemEventArgs(e.Graphics, e.Font, e.Bounds, e.Index, e.State, a.ForeColor, e.BackColor)); return; }
            }
            base.OnDrawItem(e);
        }
    }
}

namespace DevExpress.Utils
{
    /// <summary>Drawing helpers handed to custom-draw events: a thin wrapper over Graphics.</summary>
    public partial class GraphicsCache
    {
        public GraphicsCache(Graphics graphics) { Graphics = graphics; }
        public Graphics Graphics { get; }
        public void DrawImage(Image image, Point pt) { if (image != null) Graphics.DrawImage(image, pt); }
        public void DrawImage(Image image, int x, int y, int width, int height) { if (image != null) Graphics.DrawImage(image, x, y, width, height); }
    }
}
