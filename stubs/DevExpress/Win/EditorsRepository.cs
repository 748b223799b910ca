// Stand-in for DevExpress (WinForms part): the editor settings and parts the design-time code (006) uses besides those
// the VB parts use (DevExpress.XtraEditors.Repository, .Controls, .Mask): image combo items, flag lists, memo drop-down,
// search box and font list settings, check box styles, context images, popup and close-up details, the popup gallery
// editor's settings.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public enum PopupCloseMode { Normal, Cancel, Immediate, CloseUpKey, ButtonClick }
    public enum ImageLocation { Default, MiddleCenter, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleRight, BottomLeft, BottomCenter, BottomRight }
    public enum RadioGroupItemsLayout { Default, Column, Flow }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom, TimeSpan, TimeSpanAdvancingCaret }
    public partial class MaskProperties
    {
        public MaskType MaskType { get; set; }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum CheckStyles { Standard, Radio, Style1, Style2, Style3, Style4, Style5, Style6, Style7, Style8, Style9, Style10, Style11, Style12, Style13, Style14, Style15, Style16, UserDefined }
    public enum CheckBoxStyle { Default, Custom, SvgCheckBox1, SvgToggle1, SvgStar1, SvgStar2, SvgFlag1, SvgFlag2, SvgHeart1, SvgHeart2, SvgLock1, SvgThumb1, SvgRadio1, SvgRadio2 }

    /// <summary>An item of an image combo box: its text, its value and the index of its image.</summary>
    public partial class ImageComboBoxItem
    {
        public ImageComboBoxItem() : this("", null, -1) { }
        public ImageComboBoxItem(string description, object value) : this(description, value, -1) { }
        public ImageComboBoxItem(string description, object value, int imageIndex) { Description = description; Value = value; ImageIndex = imageIndex; }
        public string Description { get; set; }
        public object Value { get; set; }
        public int ImageIndex { get; set; }
        public override string ToString() => Description ?? Convert.ToString(Value);
    }

    public partial class EditorButton
    {
        /// <summary>The button's place in its collection (-1 outside one).</summary>
        public int Index => Collection == null ? -1 : Collection.IndexOf(this);
    }
    public partial class EditorButtonCollection
    {
        public int IndexOf(EditorButton button) => List.IndexOf(button);
    }

    public partial class CloseUpEventArgs
    {
        public CloseUpEventArgs(object value, bool acceptValue, PopupCloseMode closeMode) : this(value, acceptValue) { CloseMode = closeMode; }
        /// <summary>How the popup closed: Normal when its value is taken, Cancel otherwise.</summary>
        public PopupCloseMode CloseMode { get; set; }
    }

    public partial class CheckedListBoxItem
    {
        public CheckedListBoxItem() : this(null, null) { }
        public CheckedListBoxItem(object value) : this(value, null) { }
        public CheckedListBoxItem(object value, string description, CheckState checkState) : this(value, description) { CheckState = checkState; }
        public bool Enabled { get; set; } = true;
    }

    public partial class RadioGroupItemCollection
    {
        public int Add(RadioGroupItem item) => List.Add(item);
    }

    public partial class ComboBoxItemCollection
    {
        public void AddRange(ICollection items) { foreach (var i in items) List.Add(i); }
    }

    /// <summary>The check box options: the glyph style and its size.</summary>
    public partial class CheckBoxOptions
    {
        public CheckBoxStyle Style { get; set; }
        public Size SvgImageSize { get; set; }
    }

    public partial class ItemCheckEventArgs : EventArgs
    {
        public ItemCheckEventArgs(int index, CheckState state) { Index = index; State = state; }
        public int Index { get; }
        public CheckState State { get; }
    }
    public delegate void ItemCheckEventHandler(object sender, ItemCheckEventArgs e);

    /// <summary>A switch the popups read: while set, a popup form does not close on losing focus.</summary>
    public static class PopupHelper
    {
        public static bool SuppressClosePopupForm { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem
    {
        /// <summary>Whether the editor takes the focus.</summary>
        public virtual bool AllowFocused { get; set; } = true;
    }

    public partial class RepositoryItemButtonEdit
    {
        public DefaultBoolean UseAdvancedMode { get; set; }
        /// <summary>The image shown in the text area, before the text.</summary>
        public ContextImageOptions ContextImageOptions { get; } = new ContextImageOptions();
    }

    /// <summary>An image (raster or vector) an editor shows beside its text.</summary>
    public partial class ContextImageOptions
    {
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public ImageLocation Location { get; set; }
        /// <summary>Takes the image, vector image and size of other image options (any that have them).</summary>
        public void Assign(object options)
        {
            if (options == null) return;
            var props = TypeDescriptor.GetProperties(options);
            Image = props["Image"]?.GetValue(options) as Image;
            SvgImage = props["SvgImage"]?.GetValue(options) as DevExpress.Utils.Svg.SvgImage;
            if (props["SvgImageSize"]?.GetValue(options) is Size size) SvgImageSize = size;
        }
    }

    public partial class RepositoryItemPopupBase
    {
        public event CloseUpEventHandler CloseUp;
        internal void RaiseCloseUp(object sender, CloseUpEventArgs e) => CloseUp?.Invoke(sender, e);
    }

    public partial class RepositoryItemImageComboBox
    {
        /// <summary>The image list or collection the items' image indexes refer to.</summary>
        public object SmallImages { get; set; }
        /// <summary>The item with this value, or null.</summary>
        public ImageComboBoxItem GetItem(object value) => Items.Cast<object>().OfType<ImageComboBoxItem>().FirstOrDefault(i => RepositoryItemLookUpEditBase.SameValue(i.Value, value));
        public override string GetDisplayText(object editValue)
        {
            var item = GetItem(editValue);
            return item != null ? item.Description : base.GetDisplayText(editValue);
        }
    }

    public partial class RepositoryItemCheckEdit
    {
        CheckStyles checkStyle;
        public CheckBoxOptions CheckBoxOptions { get; } = new CheckBoxOptions();
        /// <summary>Radio shows the box as a radio button.</summary>
        public CheckStyles CheckStyle { get => checkStyle; set { checkStyle = value; OnPropertiesChanged(); } }
        public int EditValueChangedDelay { get; set; }
        public CheckEditImageOptions ImageOptions { get; } = new CheckEditImageOptions();
    }

    public partial class RepositoryItemCheckedComboBoxEdit
    {
        Type flagsType;
        /// <summary>Lists the single-bit values of a [Flags] enum; the edit value is then the enum value of the checked items.</summary>
        public void SetFlags(Type enumType)
        {
            if (enumType == null || !enumType.IsEnum) throw new ArgumentException("An enumeration type is expected.", nameof(enumType));
            flagsType = enumType;
            Items.Clear();
            foreach (var v in Enum.GetValues(enumType))
            {
                ulong bits = Convert.ToUInt64(v);
                if (bits != 0 && (bits & (bits - 1)) == 0) Items.Add(v, Enum.GetName(enumType, v));
            }
            OnPropertiesChanged();
        }
        /// <summary>The value the checked items give: the combined enum value after SetFlags, else their values joined.</summary>
        internal object CheckedValue()
        {
            if (flagsType == null) return CheckedValueText();
            ulong bits = 0;
            foreach (var v in Items.GetCheckedValues()) bits |= Convert.ToUInt64(v);
            return Enum.ToObject(flagsType, bits);
        }
        /// <summary>After SetFlags, checks the items whose bits the value holds; true when it did.</summary>
        internal bool SetCheckedFlags(object editValue)
        {
            if (flagsType == null) return false;
            ulong bits = editValue == null || editValue is DBNull ? 0 : Convert.ToUInt64(editValue);
            foreach (CheckedListBoxItem i in Items) { ulong b = Convert.ToUInt64(i.Value); i.CheckState = b != 0 && (bits & b) == b ? CheckState.Checked : CheckState.Unchecked; }
            return true;
        }
        public override string GetDisplayText(object editValue) =>
            flagsType != null && editValue != null && !(editValue is DBNull) ? Enum.Format(flagsType, editValue, "G") : base.GetDisplayText(editValue);
    }

    public partial class RepositoryItemPictureEdit
    {
        public bool ShowMenu { get; set; } = true;
    }

    public partial class RepositoryItemPopupContainerEdit
    {
        public bool PopupSizeable { get; set; } = true;
        public bool ShowPopupCloseButton { get; set; } = true;
    }

    public partial class RepositoryItemRadioGroup
    {
        public RadioGroupItemsLayout ItemsLayout { get; set; }
    }

    /// <summary>Settings of the memo drop-down editor.</summary>
    public partial class RepositoryItemMemoExEdit : RepositoryItemPopupBase
    {
        public bool ShowIcon { get; set; } = true;
        public bool WordWrap { get; set; } = true;
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
    }

    /// <summary>The clear button of a search box.</summary>
    public partial class ClearButton : EditorButton
    {
        public ClearButton() : base(ButtonPredefines.Clear) { }
    }
    /// <summary>The search button of a search box.</summary>
    public partial class SearchButton : EditorButton
    {
        public SearchButton() : base(ButtonPredefines.Search) { }
    }

    /// <summary>Settings of the search box: its search and clear buttons.</summary>
    public partial class RepositoryItemSearchControl : RepositoryItemButtonEdit
    {
        public RepositoryItemSearchControl() { Buttons.Add(new SearchButton()); Buttons.Add(new ClearButton()); }
    }

    /// <summary>A combo whose items are the installed font family names.</summary>
    public partial class RepositoryItemFontEdit : RepositoryItemComboBox
    {
        public RepositoryItemFontEdit()
        {
            using (var fonts = new InstalledFontCollection())
                foreach (var f in fonts.Families) Items.Add(f.Name);
        }
    }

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
