// Stand-in for DevExpress (WinForms part): the editors' settings (DevExpress.XtraEditors.Repository) and their parts
// (DevExpress.XtraEditors.Controls, .Mask). A RepositoryItem holds what the code sets; the editor that owns it, or the grid
// column that uses it, reads it back.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>
    /// Editor settings objects that record the values set on them and raise a Changed or
    /// PropertiesChanged event when a collection or an editor-affecting setting changes, so the
    /// owning editor or grid column can read them again.
    /// </summary>
    public enum ButtonPredefines { Glyph, Ellipsis, Combo, DropDown, SpinUp, SpinDown, Close, OK, Delete, Plus, Minus, Undo, Down, Up, Left, Right, Clear, Search, Separator, OpenRead }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, Office2003 }
    public enum SearchMode { AutoFilter, AutoComplete }
    public enum BestFitMode { None, BestFitResizePopup }
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum PictureSizeMode { Clip, Stretch, Zoom, Squeeze }
    public enum CameraMenuItemVisibility { Auto, Always, Never }

    /// <summary>A button shown beside an editor's text; a click raises the editor's ButtonClick.</summary>
    public partial class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        /// <summary>
        /// The four appearance arguments, superTip and toolTipAnchor are ignored here; the
        /// library's constructor keeps them on the button.
        /// </summary>
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, EditorButtonImageOptions imageOptions,
            KeyShortcut shortcut, AppearanceObject appearance, AppearanceObject appearanceHovered, AppearanceObject appearancePressed,
            AppearanceObject appearanceDisabled, string toolTip, object tag, SuperToolTip superTip, ToolTipAnchor toolTipAnchor)
        {
            Kind = kind; Caption = caption; Width = width; Enabled = enabled; Visible = visible; IsLeft = isLeft;
            ImageOptions = imageOptions ?? new EditorButtonImageOptions(); Shortcut = shortcut; ToolTip = toolTip; Tag = tag;
        }
        bool enabled = true, visible = true;
        internal EditorButtonCollection Collection;
        public ButtonPredefines Kind { get; set; }
        public string Caption { get; set; } = "";
        public int Width { get; set; } = -1;
        public bool Enabled { get => enabled; set { enabled = value; Collection?.OnChanged(); } }
        public bool Visible { get => visible; set { visible = value; Collection?.OnChanged(); } }
        public bool IsLeft { get; set; }
        public EditorButtonImageOptions ImageOptions { get; set; } = new EditorButtonImageOptions();
        public KeyShortcut Shortcut { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
    }
    public partial class EditorButtonImageOptions
    {
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
    }
    public partial class EditorButtonCollection : CollectionBase
    {
        internal event EventHandler Changed;
        internal void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        public EditorButton this[int index] => (EditorButton)List[index];
        public int Add(EditorButton button) { button.Collection = this; int i = List.Add(button); return i; }
        public void AddRange(EditorButton[] buttons) { foreach (var b in buttons) Add(b); }
        internal void Assign(EditorButtonCollection source)
        {
            Clear();
            foreach (EditorButton b in source) Add(new EditorButton(b.Kind) { Caption = b.Caption, Width = b.Width, Enabled = b.Enabled, Visible = b.Visible, IsLeft = b.IsLeft, ImageOptions = b.ImageOptions, ToolTip = b.ToolTip, Tag = b.Tag });
        }
        protected override void OnClearComplete() => OnChanged();
        protected override void OnInsertComplete(int index, object value) => OnChanged();
        protected override void OnRemoveComplete(int index, object value) => OnChanged();
    }

    public partial class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }
    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public partial class ClosedEventArgs : EventArgs { }
    public delegate void ClosedEventHandler(object sender, ClosedEventArgs e);
    public partial class CloseUpEventArgs : EventArgs
    {
        public CloseUpEventArgs(object value, bool acceptValue) { Value = value; AcceptValue = acceptValue; }
        public object Value { get; set; }
        public bool AcceptValue { get; set; }
    }
    public delegate void CloseUpEventHandler(object sender, CloseUpEventArgs e);

    /// <summary>A column the lookup's drop-down shows.</summary>
    public partial class LookUpColumnInfo
    {
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public LookUpColumnInfo(string fieldName, string caption, int width) : this(fieldName, caption) { Width = width; }
        /// <summary>
        /// The allowSort argument is dropped in this stub; the library's column keeps it as its
        /// AllowSort setting.
        /// </summary>
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString, bool visible,
            HorzAlignment alignment, DevExpress.Data.ColumnSortOrder sortOrder, DefaultBoolean allowSort) : this(fieldName, caption, width)
        { FormatType = formatType; FormatString = formatString; Visible = visible; Alignment = alignment; SortOrder = sortOrder; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public int Width { get; set; } = 20;
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; }
        public bool Visible { get; set; } = true;
        public HorzAlignment Alignment { get; set; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
    }
    public partial class LookUpColumnInfoCollection : CollectionBase
    {
        public LookUpColumnInfo this[string fieldName] => List.Cast<LookUpColumnInfo>().FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public int Add(LookUpColumnInfo column) => List.Add(column);
        public void AddRange(LookUpColumnInfo[] columns) { foreach (var c in columns) Add(c); }
    }

    /// <summary>The items of a combo box.</summary>
    public partial class ComboBoxItemCollection : CollectionBase
    {
        internal event EventHandler Changed;
        public object this[int index] { get => List[index]; set => List[index] = value; }
        public int Add(object item) => List.Add(item);
        public void AddRange(object[] items) { foreach (var i in items) List.Add(i); }
        public int IndexOf(object item) => List.IndexOf(item);
        protected override void OnClearComplete() => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnInsertComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnRemoveComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>An item of a checked list (check box list or checked combo box).</summary>
    public partial class CheckedListBoxItem
    {
        CheckState checkState;
        public CheckedListBoxItem(object value, string description) { Value = value; Description = description; }
        public object Value { get; set; }
        public string Description { get; set; }
        /// <summary>The item's check state; in a checked list box control, the check box the list shows.</summary>
        public CheckState CheckState { get => checkState; set { checkState = value; Owner?.OnItemCheckStateSet(this); } }
        internal DevExpress.XtraEditors.CheckedListBoxControl Owner { get; set; }
        public override string ToString() => Description ?? Convert.ToString(Value);
    }
    public partial class CheckedListBoxItemCollection : CollectionBase
    {
        internal event EventHandler Changed;
        public int Add(CheckedListBoxItem item) => List.Add(item);
        public int Add(object value, string description) => Add(new CheckedListBoxItem(value, description));
        public List<object> GetCheckedValues() => List.Cast<CheckedListBoxItem>().Where(i => i.CheckState == CheckState.Checked).Select(i => i.Value).ToList();
        protected override void OnClearComplete() => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnInsertComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
    }

    public partial class RadioGroupItem
    {
        public RadioGroupItem(object value, string description) { Value = value; Description = description; }
        public object Value { get; set; }
        public string Description { get; set; }
        public bool Enabled { get; set; } = true;
    }
    public partial class RadioGroupItemCollection : CollectionBase
    {
        internal event EventHandler Changed;
        public RadioGroupItem this[int index] => (RadioGroupItem)List[index];
        public void AddRange(RadioGroupItem[] items) { foreach (var i in items) List.Add(i); }
        public int GetItemIndexByValue(object value) { for (int i = 0; i < Count; i++) if (Equals(this[i].Value, value) || Convert.ToString(this[i].Value) == Convert.ToString(value)) return i; return -1; }
        protected override void OnClearComplete() => Changed?.Invoke(this, EventArgs.Empty);
        protected override void OnInsertComplete(int index, object value) => Changed?.Invoke(this, EventArgs.Empty);
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public partial class MaskProperties
    {
        public string EditMask { get; set; } = "";
        public bool UseMaskAsDisplayFormat { get; set; }
    }
    /// <summary>The newer mask settings: named values (the code sets "mask").</summary>
    public partial class MaskSettings
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public void Set(string name, object value) => values[name] = value;
        public object Get(string name) => values.TryGetValue(name, out var v) ? v : null;
    }
}

namespace DevExpress.XtraEditors
{
    public enum ImageAlignToText { None, LeftCenter, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum PopupWidthMode { Default, UseEditorWidth }
    public enum TokenEditMode { Default, Manual }
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
}

namespace DevExpress.XtraEditors.Repository
{
    public enum ZoomingOperationMode { Default, MouseWheel }

    /// <summary>Settings shared by all editors; editors and grid columns read them.</summary>
    [System.ComponentModel.Design.Serialization.DesignerSerializer("DevExpress.Serialization.CodeDom.DXComponentCodeDomSerializer, DevExpress.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer, System.Design")]
    public partial class RepositoryItem : Component, ISupportInitialize
    {
        bool readOnly;
        AppearanceObject appearance;
        /// <summary>The editor these settings belong to (null for a grid column's item).</summary>
        public Control OwnerEdit { get; internal set; }
        internal event EventHandler PropertiesChanged;
        protected internal void OnPropertiesChanged() => PropertiesChanged?.Invoke(this, EventArgs.Empty);
        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public AppearanceObject Appearance => appearance ?? (appearance = CreateAppearanceCore("Appearance"));
        /// <summary>Makes the appearance object of the given name (a derived item may give its own kind).</summary>
        protected virtual AppearanceObject CreateAppearanceCore(string appearanceName) => new AppearanceObject();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        /// <summary>Copies the settings of another item of the same kind.</summary>
        public virtual void Assign(RepositoryItem item)
        {
            if (item == null) return;
            // Appearance and BorderStyle are not copied in this stub, unlike the library's Assign,
            // which copies them with the other settings.
            Name = item.Name; AutoHeight = item.AutoHeight; readOnly = item.ReadOnly; Enabled = item.Enabled; Tag = item.Tag;
            DisplayFormat.FormatType = item.DisplayFormat.FormatType; DisplayFormat.FormatString = item.DisplayFormat.FormatString;
            EditFormat.FormatType = item.EditFormat.FormatType; EditFormat.FormatString = item.EditFormat.FormatString;
        }
        /// <summary>The text a value is shown with, in the editor or a grid cell.</summary>
        public virtual string GetDisplayText(object editValue) => DisplayFormat.GetDisplayText(editValue);
        /// <summary>The text a value is shown with in its editor; the editor asks this form.</summary>
        public virtual string GetDisplayText(FormatInfo format, object editValue) => GetDisplayText(editValue);
        /// <summary>
        /// BeginUpdate has an empty body in this stub, so EndUpdate raises PropertiesChanged on
        /// each call; in the library, BeginUpdate and EndUpdate nest, and the change is raised
        /// once, when the outermost EndUpdate is reached.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() => OnPropertiesChanged();
        int initCount;
        /// <summary>True between BeginInit and EndInit: the owning editor raises no value events then.</summary>
        public bool IsLoading => initCount > 0;
        public void BeginInit() => initCount++;
        public void EndInit() { if (initCount > 0) initCount--; OnPropertiesChanged(); }
    }

    public partial class RepositoryItemTextEdit : RepositoryItem
    {
        int maxLength;
        public int MaxLength { get => maxLength; set { maxLength = value; OnPropertiesChanged(); } }
        public MaskProperties Mask { get; } = new MaskProperties();
        MaskSettings maskSettings;
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public MaskSettings MaskSettings => maskSettings ?? (maskSettings = new MaskSettings { Owner = this });
        public string NullText { get; set; } = "";
        public string NullValuePrompt { get; set; } = "";
        public DefaultBoolean AllowNullInput { get; set; }
        public int EditValueChangedDelay { get; set; }
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            // Only MaxLength, NullText, NullValuePrompt and Mask.EditMask are taken here.
            // AllowNullInput, the EditValueChanged settings, UseMaskAsDisplayFormat and
            // MaskSettings keep this item's own values, whereas the library's Assign copies them
            // too.
            if (item is RepositoryItemTextEdit t) { maxLength = t.MaxLength; NullText = t.NullText; NullValuePrompt = t.NullValuePrompt; Mask.EditMask = t.Mask.EditMask; }
        }
        /// <summary>The mask or display format, as a .NET format string for the value.</summary>
        internal string FormatFor()
        {
            var m = Convert.ToString(MaskSettings.Get("mask"));
            if (string.IsNullOrEmpty(m) && Mask.UseMaskAsDisplayFormat) m = Mask.EditMask;
            if (string.IsNullOrEmpty(m)) m = DisplayFormat.FormatString;
            return m;
        }
        public override string GetDisplayText(object editValue)
        {
            if (editValue == null || editValue is DBNull) return NullText ?? "";
            var f = FormatFor();
            if (!string.IsNullOrEmpty(f) && editValue is IFormattable v) return f.Contains("{") ? string.Format(f, v) : v.ToString(f, null);
            return Convert.ToString(editValue);
        }
    }
    public partial class RepositoryItemMemoEdit : RepositoryItemTextEdit { }
    public partial class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        /// <summary>The text style set (none set: Standard).</summary>
        protected TextEditStyles? fTextEditStyle;
        public RepositoryItemButtonEdit() { Buttons.Changed += (s, e) => OnPropertiesChanged(); }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public virtual TextEditStyles TextEditStyle { get => fTextEditStyle ?? TextEditStyles.Standard; set { fTextEditStyle = value; OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }
        public event ButtonPressedEventHandler ButtonClick;
        internal void RaiseButtonClick(object sender, ButtonPressedEventArgs e) => ButtonClick?.Invoke(sender, e);
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemButtonEdit b) { Buttons.Assign(b.Buttons); fTextEditStyle = b.fTextEditStyle; ButtonClick += b.ButtonClick; }
        }
    }
    public partial class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public Size PopupFormSize { get; set; }
        public bool CloseOnLostFocus { get; set; } = true;
        public PopupWidthMode PopupWidthMode { get; set; }
        public int DropDownRows { get; set; } = 7;
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
    }
    public partial class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemComboBox c) { Items.Clear(); foreach (var i in c.Items) Items.Add(i); }
        }
    }
    public partial class RepositoryItemImageComboBox : RepositoryItemComboBox { }
    public partial class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public RepositoryItemDateEdit() { DisplayFormat.FormatType = FormatType.DateTime; DisplayFormat.FormatString = "d"; }
        public RepositoryItemDateEdit CalendarTimeProperties => calendarTime ?? (calendarTime = new RepositoryItemTimeEdit());
        RepositoryItemDateEdit calendarTime;
        public override string GetDisplayText(object editValue)
        {
            if (editValue is DateTime d) { var f = FormatFor(); return d.ToString(string.IsNullOrEmpty(f) ? "d" : f); }
            return base.GetDisplayText(editValue);
        }
    }
    public partial class RepositoryItemTimeEdit : RepositoryItemDateEdit { }
    public partial class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public decimal Increment { get; set; } = 1;
        public bool IsFloatValue { get; set; } = true;
        /// <summary>Keeps a value inside MinValue..MaxValue (no limit while both are 0).</summary>
        internal decimal Clamp(decimal v)
        {
            if (MinValue == 0 && MaxValue == 0) return v;
            return Math.Max(MinValue, Math.Min(MaxValue, v));
        }
    }
    public partial class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value; OnPropertiesChanged(); } }
        public bool AutoWidth { get; set; }
        public bool AllowGrayed { get; set; }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public event EventHandler CheckedChanged;
        internal void RaiseCheckedChanged(object sender, EventArgs e) => CheckedChanged?.Invoke(sender, e);
    }
    public partial class RepositoryItemLookUpEditBase : RepositoryItemPopupBase
    {
        object dataSource; string displayMember = "", valueMember = "";
        public object DataSource { get => dataSource; set { dataSource = value; OnPropertiesChanged(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; OnPropertiesChanged(); } }
        public BestFitMode BestFitMode { get; set; }
        public SearchMode SearchMode { get; set; }
        public bool ShowFooter { get; set; } = true;
        public bool ShowHeader { get; set; } = true;
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemLookUpEditBase l) { dataSource = l.DataSource; displayMember = l.DisplayMember; valueMember = l.ValueMember; DropDownRows = l.DropDownRows; Appearance.Assign(l.Appearance); }
        }
        /// <summary>The rows of the data source, as row objects (DataRowView for a table).</summary>
        internal IList Rows()
        {
            var src = dataSource;
            if (src is DataSet ds) src = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            if (src is IListSource ls) src = ls.GetList();
            if (src is BindingSource bs) src = bs.List;
            return src as IList ?? (src is IEnumerable e ? e.Cast<object>().ToList() : (IList)new object[0]);
        }
        internal static object Field(object row, string member)
        {
            if (row == null) return null;
            if (string.IsNullOrEmpty(member)) return row;
            if (row is DataRowView rv) return rv.Row.Table.Columns.Contains(member) ? rv[member] : null;
            if (row is DataRow r) return r.Table.Columns.Contains(member) ? r[member] : null;
            var p = TypeDescriptor.GetProperties(row).Find(member, true);
            return p?.GetValue(row);
        }
        internal static bool SameValue(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            return Equals(a, b) || Convert.ToString(a) == Convert.ToString(b);
        }
        /// <summary>The data-source row whose ValueMember equals the value.</summary>
        public object GetDataSourceRowByKeyValue(object keyValue) => Rows().Cast<object>().FirstOrDefault(r => SameValue(Field(r, valueMember), keyValue));
        public object GetDataSourceValue(string fieldName, int rowIndex) { var rows = Rows(); return rowIndex >= 0 && rowIndex < rows.Count ? Field(rows[rowIndex], fieldName) : null; }
        public object GetKeyValue(int rowIndex) => GetDataSourceValue(valueMember, rowIndex);
        public int GetDataSourceRowIndex(object keyValue) { var rows = Rows(); for (int i = 0; i < rows.Count; i++) if (SameValue(Field(rows[i], valueMember), keyValue)) return i; return -1; }
        internal string GetDisplayTextOf(object row, LookUpColumnInfo column)
        {
            var v = Field(row, column.FieldName);
            return !string.IsNullOrEmpty(column.FormatString) && v is IFormattable f ? f.ToString(column.FormatString, null) : Convert.ToString(v);
        }
        public override string GetDisplayText(object editValue)
        {
            if (editValue == null || editValue is DBNull) return NullText ?? "";
            var row = GetDataSourceRowByKeyValue(editValue);
            return row == null ? Convert.ToString(editValue) : Convert.ToString(Field(row, displayMember));
        }
    }
    public partial class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
    }
    public partial class RepositoryItemGridLookUpEditBase : RepositoryItemLookUpEditBase
    {
        DevExpress.XtraGrid.Views.Grid.GridView popupView;
        public DevExpress.XtraGrid.Views.Grid.GridView PopupView { get => popupView ?? (popupView = new DevExpress.XtraGrid.Views.Grid.GridView()); set => popupView = value; }
    }
    public partial class RepositoryItemGridLookUpEdit : RepositoryItemGridLookUpEditBase { }
    public partial class RepositoryItemSearchLookUpEdit : RepositoryItemGridLookUpEditBase { }
    public partial class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        public PopupContainerControl PopupControl { get; set; }
    }
    public partial class RepositoryItemCheckedComboBoxEdit : RepositoryItemPopupContainerEdit
    {
        object dataSource; string displayMember = "", valueMember = "";
        public RepositoryItemCheckedComboBoxEdit() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public object DataSource { get => dataSource; set { dataSource = value; LoadItems(); OnPropertiesChanged(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; LoadItems(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; LoadItems(); } }
        public char SeparatorChar { get; set; } = ',';
        public CheckedListBoxItemCollection GetItems() => Items;
        /// <summary>Fills the items from DataSource (ValueMember, DisplayMember).</summary>
        void LoadItems()
        {
            if (dataSource == null) return;
            var lookup = new RepositoryItemLookUpEditBase { DataSource = dataSource };
            Items.Clear();
            foreach (var r in lookup.Rows())
                Items.Add(new CheckedListBoxItem(RepositoryItemLookUpEditBase.Field(r, valueMember), Convert.ToString(RepositoryItemLookUpEditBase.Field(r, displayMember))));
        }
        /// <summary>The checked values joined with the separator (the edit value).</summary>
        internal string CheckedValueText() => string.Join(SeparatorChar + " ", Items.GetCheckedValues().Select(v => Convert.ToString(v)));
        internal string CheckedDisplayText() => string.Join(SeparatorChar + " ", Items.Cast<CheckedListBoxItem>().Where(i => i.CheckState == CheckState.Checked).Select(i => i.ToString()));
        internal void SetChecked(object editValue)
        {
            var parts = new HashSet<string>(Convert.ToString(editValue is DBNull ? null : editValue).Split(SeparatorChar).Select(s => s.Trim()).Where(s => s.Length > 0));
            foreach (CheckedListBoxItem i in Items) i.CheckState = parts.Contains(Convert.ToString(i.Value)) ? CheckState.Checked : CheckState.Unchecked;
        }
    }
    public partial class RepositoryItemPictureEdit : RepositoryItem
    {
        PictureSizeMode sizeMode;
        public PictureSizeMode SizeMode { get => sizeMode; set { sizeMode = value; OnPropertiesChanged(); } }
        public bool AllowZoom { get; set; }
        public DefaultBoolean AllowScrollOnMouseWheel { get; set; }
        public ZoomingOperationMode ZoomingOperationMode { get; set; }
        public CameraMenuItemVisibility ShowCameraMenuItem { get; set; }
        public System.Drawing.Drawing2D.InterpolationMode PictureInterpolationMode { get; set; }
    }
    public partial class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        public int Columns { get; set; }
        public override string GetDisplayText(object editValue)
        {
            int i = Items.GetItemIndexByValue(editValue);
            return i >= 0 ? Items[i].Description : base.GetDisplayText(editValue);
        }
    }
    public partial class RepositoryItemProgressBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Step { get; set; } = 10;
        public bool PercentView { get; set; } = true;
        public bool ShowTitle { get; set; }
    }
    public partial class RepositoryItemTokenEdit : RepositoryItemTextEdit
    {
        public TokenEditTokenCollection Tokens { get; } = new TokenEditTokenCollection();
        public TokenEditMode EditMode { get; set; }
        public char EditValueSeparatorChar { get; set; } = ',';
        public TokenEditSeparatorCollection Separators { get; } = new TokenEditSeparatorCollection();
        public bool DeleteTokenOnGlyphClick { get; set; } = true;
        public event TokenEditValidateTokenEventHandler ValidateToken;
        internal bool RaiseValidateToken(object sender, TokenEditValidateTokenEventArgs e) { ValidateToken?.Invoke(sender, e); return e.IsValid; }
    }
    public partial class RepositoryItemColorEdit : RepositoryItemPopupBase
    {
        public bool StoreColorAsInteger { get; set; }
        public Color AutomaticColor { get; set; }
        /// <summary>A colour is shown by its name, or as #AARRGGBB when it has none.</summary>
        public override string GetDisplayText(object editValue)
        {
            var c = ToColor(editValue);
            if (c.IsEmpty) return base.GetDisplayText(editValue);
            var known = Enum.GetValues(typeof(KnownColor)).Cast<KnownColor>().Select(Color.FromKnownColor).FirstOrDefault(k => !k.IsSystemColor && k.ToArgb() == c.ToArgb());
            return known.IsEmpty ? "#" + c.ToArgb().ToString("X8") : known.Name;
        }
        /// <summary>The colour of a value: a Color, or its ARGB integer (StoreColorAsInteger); Empty for anything else.</summary>
        internal static Color ToColor(object value) => value is Color c ? c : value is int i ? Color.FromArgb(i) : Color.Empty;
        /// <summary>The colour a shown text names (GetDisplayText's forms); Empty when it names none.</summary>
        internal static Color ParseColor(string text)
        {
            text = (text ?? "").Trim();
            if (text.StartsWith("#") && int.TryParse(text.Substring(1), System.Globalization.NumberStyles.HexNumber, null, out var argb)) return Color.FromArgb(argb);
            var c = Color.FromName(text);
            return c.IsKnownColor ? c : Color.Empty;
        }
    }
    public partial class RepositoryItemColorPickEdit : RepositoryItemColorEdit { }

    public partial class RepositoryItemCollection : CollectionBase
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) List.Add(i); }
    }
}
