// Stand-in for DevExpress (WinForms part): the galleries of DevExpress.XtraBars.Ribbon (gallery items and groups, the
// gallery control and the galleries of gallery editors, their view infos and painters) and the skin galleries of
// DevExpress.XtraBars.Helpers, as the design-time code (006) uses them. The gallery control lays its visible items out
// in rows, draws them through the gallery's painter, and checks and clicks them with the mouse; no skin is drawn.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Controls;
using DevExpress.Utils.Design;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Gallery;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;

namespace DevExpress.XtraBars
{
    /// <summary>The appearances of a gallery's items and group captions.</summary>
    public partial class RibbonGalleryAppearances : IAppearanceOwner
    {
        public RibbonGalleryAppearances(IAppearanceOwner owner)
        {
            Owner = owner;
            ItemCaptionAppearance = CreateStateAppearance();
            GroupCaption = CreateAppearance();
        }
        public IAppearanceOwner Owner { get; }
        public StateAppearances ItemCaptionAppearance { get; }
        public AppearanceObject GroupCaption { get; }
        protected virtual AppearanceObject CreateAppearance() => new AppearanceObject();
        protected virtual StateAppearances CreateStateAppearance() => new StateAppearances(this);
        public bool IsLoading => Owner?.IsLoading ?? false;
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>An item of a gallery: caption, value, image and check state.</summary>
    public partial class GalleryItem
    {
        GalleryItemImageOptions imageOptions;
        bool isChecked, visible = true;
        public GalleryItem() { }
        public GalleryItem(Image image, string caption, string description) : this() { ImageOptions.Image = image; Caption = caption; Description = description; }
        public string Caption { get; set; } = "";
        public string Description { get; set; } = "";
        public string Hint { get; set; } = "";
        public object Value { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get; set; } = true;
        public SuperToolTip SuperTip { get; set; }
        public GalleryItemImageOptions ImageOptions => imageOptions ?? (imageOptions = CreateImageOptions());
        protected virtual GalleryItemImageOptions CreateImageOptions() => new GalleryItemImageOptions(this);
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public SvgImage SvgImage { get => ImageOptions.SvgImage; set => ImageOptions.SvgImage = value; }
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; Gallery?.Refresh(); } }
        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                if (Gallery != null) Gallery.SetItemCheck(this, value);
                else isChecked = value;
            }
        }
        internal void SetChecked(bool value) => isChecked = value;
        public GalleryItemGroup GalleryGroup { get; internal set; }
        public BaseGallery Gallery => GalleryGroup?.Gallery;
        protected virtual GalleryItem CreateItem() => new GalleryItem();
        /// <summary>A copy of the item (as the popup of a gallery editor shows it).</summary>
        public GalleryItem Clone()
        {
            var c = CreateItem();
            c.Caption = Caption; c.Description = Description; c.Hint = Hint; c.Value = Value; c.Tag = Tag; c.Enabled = Enabled; c.visible = visible;
            c.SuperTip = SuperTip; c.ImageOptions.Image = ImageOptions.Image; c.ImageOptions.SvgImage = ImageOptions.SvgImage; c.isChecked = isChecked;
            return c;
        }
        public override string ToString() => Caption;
    }
    public partial class GalleryItemCollection : Collection<GalleryItem>
    {
        internal GalleryItemCollection(GalleryItemGroup owner) { Owner = owner; }
        public GalleryItemGroup Owner { get; }
        public void AddRange(GalleryItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, GalleryItem item) { item.GalleryGroup = Owner; base.InsertItem(index, item); Owner.Gallery?.Refresh(); }
        protected override void RemoveItem(int index) { this[index].GalleryGroup = null; base.RemoveItem(index); Owner.Gallery?.Refresh(); }
        protected override void ClearItems() { foreach (var i in this) i.GalleryGroup = null; base.ClearItems(); Owner.Gallery?.Refresh(); }
    }
    /// <summary>A captioned group of gallery items.</summary>
    public partial class GalleryItemGroup
    {
        bool visible = true;
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        public string Caption { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; Gallery?.Refresh(); } }
        public GalleryItemCollection Items { get; }
        public BaseGallery Gallery { get; internal set; }
        public bool HasVisibleItems() => Items.Any(i => i.Visible);
        public GalleryItem GetItemByValue(object value) => Items.FirstOrDefault(i => Equals(i.Value, value));
        public override string ToString() => Caption;
    }
    public partial class GalleryItemGroupCollection : Collection<GalleryItemGroup>
    {
        internal GalleryItemGroupCollection(BaseGallery owner) { Owner = owner; }
        public BaseGallery Owner { get; }
        public void AddRange(GalleryItemGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void InsertItem(int index, GalleryItemGroup item) { item.Gallery = Owner; base.InsertItem(index, item); Owner.Refresh(); }
        protected override void RemoveItem(int index) { this[index].Gallery = null; base.RemoveItem(index); Owner.Refresh(); }
        protected override void ClearItems() { foreach (var g in this) g.Gallery = null; base.ClearItems(); Owner.Refresh(); }
    }

    /// <summary>The scroll area of a gallery control. The control draws and clicks its items itself, so the client is
    /// not shown over them.</summary>
    public partial class GalleryControlClient : Control
    {
        /// <summary>
        /// No scroll bar is shown, so items below the control's bottom edge cannot be reached,
        /// unlike DevExpress, whose gallery control scrolls through its items.
        /// </summary>
        public GalleryControlClient() { Visible = false; }
        public GalleryControlClient(GalleryControl galleryControl) : this() { GalleryControl = galleryControl; }
        public GalleryControl GalleryControl { get; set; }
    }
}

namespace DevExpress.Utils.Gallery
{
    /// <summary>The image of a gallery item: a bitmap, or an SVG image rendered at the gallery's image size.</summary>
    public partial class GalleryItemImageOptions : ImageOptions
    {
        public GalleryItemImageOptions(DevExpress.XtraBars.Ribbon.GalleryItem item) { Item = item; }
        public DevExpress.XtraBars.Ribbon.GalleryItem Item { get; }
        protected virtual Image GetImageFromSvg(Size userSvgImageSize, bool scaleSvgImageSize, ISvgPaletteProvider palette)
            => SvgImage?.Render(userSvgImageSize.IsEmpty ? (Size?)null : userSvgImageSize, palette, DefaultBoolean.Default, DefaultBoolean.Default);
        /// <summary>The image to show at a size.</summary>
        public Image GetImage(Size size, ISvgPaletteProvider palette) => SvgImage != null ? GetImageFromSvg(size, true, palette) : Image;
    }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemCheckMode { None, SingleCheck, SingleRadio, Multiple, SingleCheckInGroup, SingleRadioInGroup }
    public enum GalleryScrollMode { Standard, Smooth, ByAnyMouseWheel }
    public enum GalleryItemAutoSizeMode { Default, None, Vertical, Both }

    public partial class GalleryItemClickEventArgs : EventArgs
    {
        public GalleryItemClickEventArgs(BaseGallery gallery, DevExpress.XtraBars.Ribbon.GalleryItem item) { Gallery = gallery; Item = item; }
        public BaseGallery Gallery { get; }
        public DevExpress.XtraBars.Ribbon.GalleryItem Item { get; }
    }
    public delegate void GalleryItemClickEventHandler(object sender, GalleryItemClickEventArgs e);
    public partial class GalleryItemEventArgs : EventArgs
    {
        public GalleryItemEventArgs(BaseGallery gallery, DevExpress.XtraBars.Ribbon.GalleryItem item) { Gallery = gallery; Item = item; }
        public BaseGallery Gallery { get; }
        public DevExpress.XtraBars.Ribbon.GalleryItem Item { get; }
    }
    public delegate void GalleryItemEventHandler(object sender, GalleryItemEventArgs e);
    public delegate void GallerySelectedItemChanged(object sender, EventArgs e);

    /// <summary>The item a skin gallery is about to add for a skin; a handler may give one of its own.</summary>
    public partial class CreateCustomGalleryItemEventArgs : EventArgs
    {
        public CreateCustomGalleryItemEventArgs(string skinName, bool isCompact) { SkinName = skinName; IsCompact = isCompact; }
        public string SkinName { get; }
        public bool IsCompact { get; }
        public DevExpress.XtraBars.Ribbon.GalleryItem GalleryItem { get; set; }
    }
    public partial class GalleryContextButtonCustomizeEventArgs : EventArgs
    {
        public GalleryContextButtonCustomizeEventArgs(ContextItem item, DevExpress.XtraBars.Ribbon.GalleryItem galleryItem) { Item = item; GalleryItem = galleryItem; }
        public ContextItem Item { get; }
        public DevExpress.XtraBars.Ribbon.GalleryItem GalleryItem { get; }
    }

    /// <summary>A gallery: groups of items, how items are checked, the image size, and its events.</summary>
    public abstract partial class BaseGallery : IAppearanceOwner
    {
        int updateCount;
        RibbonGalleryAppearances appearance;
        protected BaseGallery() { Groups = new DevExpress.XtraBars.Ribbon.GalleryItemGroupCollection(this); }
        public DevExpress.XtraBars.Ribbon.GalleryItemGroupCollection Groups { get; }
        public ItemCheckMode ItemCheckMode { get; set; } = ItemCheckMode.None;
        public Size ImageSize { get; set; } = new Size(32, 32);
        public Size ItemSize { get; set; }
        /// <summary>
        /// FixedImageSize, AllowFilter, ScaleImages, ScrollMode and ItemAutoSizeMode are stored but
        /// never read by this stub's layout or painting, unlike DevExpress, where they change how
        /// the gallery sizes, filters and scrolls its items.
        /// </summary>
        public bool FixedImageSize { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool ShowItemText { get; set; } = true;
        public DefaultBoolean ScaleImages { get; set; }
        public GalleryScrollMode ScrollMode { get; set; }
        public GalleryItemAutoSizeMode ItemAutoSizeMode { get; set; }
        /// <summary>
        /// Context buttons are kept but never drawn, and ContextButtonCustomize and
        /// ContextButtonClick are never raised in this stub; DevExpress shows these buttons over
        /// the items and raises both events.
        /// </summary>
        public ContextItemCollection ContextButtons { get; } = new ContextItemCollection();
        public ContextItemCollectionOptions ContextButtonOptions => ContextButtons.Options;
        public RibbonGalleryAppearances Appearance => appearance ?? (appearance = CreateRibbonGalleryAppearances());
        protected virtual RibbonGalleryAppearances CreateRibbonGalleryAppearances() => new RibbonGalleryAppearances(this);
        /// <summary>The look and feel the gallery shows its skin colours and palettes in.</summary>
        public virtual ISkinProvider Provider => UserLookAndFeel.Default;
        public virtual bool IsLoading => updateCount > 0;

        public event GalleryItemClickEventHandler ItemClick;
        public event GalleryItemClickEventHandler ItemDoubleClick;
        public event GalleryItemClickEventHandler ItemRightClick;
        public event GalleryItemEventHandler ItemCheckedChanged;
        public event GalleryContextButtonCustomizeEventHandler ContextButtonCustomize;
        public event ContextItemClickEventHandler ContextButtonClick;

        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (--updateCount <= 0) { updateCount = 0; Refresh(); } }
        internal virtual void Refresh() { }
        public IEnumerable<DevExpress.XtraBars.Ribbon.GalleryItem> GetAllItems() => Groups.SelectMany(g => g.Items);
        public DevExpress.XtraBars.Ribbon.GalleryItem GetCheckedItem() => GetAllItems().FirstOrDefault(i => i.Checked);
        public List<DevExpress.XtraBars.Ribbon.GalleryItem> GetCheckedItems() => GetAllItems().Where(i => i.Checked).ToList();
        public DevExpress.XtraBars.Ribbon.GalleryItem GetItemByCaption(string caption) => GetAllItems().FirstOrDefault(i => i.Caption == caption);
        public DevExpress.XtraBars.Ribbon.GalleryItem GetItemByValue(object value) => GetAllItems().FirstOrDefault(i => Equals(i.Value, value));
        /// <summary>Checks or unchecks an item as the check mode allows (a single-check gallery unchecks the others).</summary>
        public void SetItemCheck(DevExpress.XtraBars.Ribbon.GalleryItem item, bool isChecked)
        {
            if (item == null || item.Checked == isChecked || ItemCheckMode == ItemCheckMode.None) return;
            if (isChecked && ItemCheckMode != ItemCheckMode.Multiple)
            {
                var scope = ItemCheckMode == ItemCheckMode.SingleCheckInGroup || ItemCheckMode == ItemCheckMode.SingleRadioInGroup ? item.GalleryGroup.Items.AsEnumerable() : GetAllItems();
                foreach (var other in scope.Where(i => i != item && i.Checked).ToList()) { other.SetChecked(false); OnItemCheckedChanged(other); }
            }
            item.SetChecked(isChecked);
            OnItemCheckedChanged(item);
            Refresh();
        }
        protected virtual void OnItemCheckedChanged(DevExpress.XtraBars.Ribbon.GalleryItem item) => ItemCheckedChanged?.Invoke(this, new GalleryItemEventArgs(this, item));
        /// <summary>A click on an item: it raises ItemClick and checks the item (a radio item stays checked).</summary>
        public void OnItemClick(DevExpress.XtraBars.Ribbon.GalleryItem item)
        {
            if (item == null || !item.Enabled) return;
            ItemClick?.Invoke(this, new GalleryItemClickEventArgs(this, item));
            bool radio = ItemCheckMode == ItemCheckMode.SingleRadio || ItemCheckMode == ItemCheckMode.SingleRadioInGroup;
            SetItemCheck(item, radio || !item.Checked);
        }
        public void OnItemDoubleClick(DevExpress.XtraBars.Ribbon.GalleryItem item) { if (item != null) ItemDoubleClick?.Invoke(this, new GalleryItemClickEventArgs(this, item)); }
        public void OnItemRightClick(DevExpress.XtraBars.Ribbon.GalleryItem item) { if (item != null) ItemRightClick?.Invoke(this, new GalleryItemClickEventArgs(this, item)); }
    }
    public delegate void GalleryContextButtonCustomizeEventHandler(object sender, GalleryContextButtonCustomizeEventArgs e);

    /// <summary>A gallery that is shown by a control of its own; it has a view info and a painter.</summary>
    public abstract partial class StandaloneGallery : BaseGallery
    {
        GalleryControlPainter painter;
        BaseGalleryViewInfo viewInfo;
        public GalleryControlPainter Painter => painter ?? (painter = CreatePainter());
        public BaseGalleryViewInfo ViewInfo => viewInfo ?? (viewInfo = CreateViewInfo());
        protected virtual GalleryControlPainter CreatePainter() => new StandaloneGalleryPainter();
        protected virtual BaseGalleryViewInfo CreateViewInfo() => new BaseGalleryViewInfo(this);
        public virtual Control OwnerControl => null;
        internal override void Refresh() { if (!IsLoading) OwnerControl?.Invalidate(); }
    }
    /// <summary>The gallery of a gallery control.</summary>
    public partial class GalleryControlGallery : StandaloneGallery
    {
        public GalleryControlGallery(GalleryControl galleryControl) { GalleryControl = galleryControl; }
        public GalleryControl GalleryControl { get; }
        public override Control OwnerControl => GalleryControl;
        protected override BaseGalleryViewInfo CreateViewInfo() => new GalleryControlGalleryViewInfo(this);
        public override ISkinProvider Provider => GalleryControl?.LookAndFeel ?? base.Provider;
    }
    /// <summary>The gallery of a gallery editor (the list of items its popup shows): its checked item is the value.</summary>
    public partial class PopupGalleryEditGallery : StandaloneGallery
    {
        public PopupGalleryEditGallery() { ItemCheckMode = ItemCheckMode.SingleRadio; }
        public PopupGalleryEditGallery(DevExpress.XtraEditors.Repository.RepositoryItem properties) : this() { Properties = properties; }
        public DevExpress.XtraEditors.Repository.RepositoryItem Properties { get; }
    }

    /// <summary>A control that shows a gallery: items in rows, clicked and checked with the mouse.</summary>
    public partial class GalleryControl : Control, ISupportInitialize, ISupportLookAndFeel
    {
        GalleryControlGallery gallery;
        public GalleryControl() { SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true); }
        public GalleryControlGallery Gallery => gallery ?? (gallery = CreateGallery());
        protected virtual GalleryControlGallery CreateGallery() => new GalleryControlGallery(this);
        /// <summary>
        /// BorderStyle is not read and no border is painted in this stub, whereas DevExpress draws
        /// the chosen border around the gallery control.
        /// </summary>
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel(null);
        public void BeginInit() => Gallery.BeginUpdate();
        public void EndInit() => Gallery.EndUpdate();
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (var cache = new GraphicsCache(e))
            {
                Gallery.ViewInfo.CalcViewInfo(ClientRectangle);
                Gallery.Painter.Draw(cache, Gallery.ViewInfo);
            }
        }
        DevExpress.XtraBars.Ribbon.GalleryItem ItemAt(Point p) { Gallery.ViewInfo.CalcViewInfo(ClientRectangle); return Gallery.ViewInfo.GetItemInfo(p)?.Item; }
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var item = ItemAt(e.Location);
            if (e.Button == MouseButtons.Right) Gallery.OnItemRightClick(item);
            else Gallery.OnItemClick(item);
        }
        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            Gallery.OnItemDoubleClick(ItemAt(e.Location));
        }
    }

    /// <summary>Paints a gallery: its group captions and, through the item painter, its items.</summary>
    public partial class GalleryControlPainter
    {
        GalleryItemPainter itemPainter;
        public GalleryItemPainter ItemPainter => itemPainter ?? (itemPainter = CreateItemPainter());
        protected virtual GalleryItemPainter CreateItemPainter() => new GalleryItemPainter();
        public virtual void Draw(GraphicsCache cache, BaseGalleryViewInfo viewInfo)
        {
            foreach (var group in viewInfo.Groups)
            {
                // Group captions are drawn in the system font and colour rather than through
                // Appearance.GroupCaption, so appearance settings have no effect in this stub,
                // unlike DevExpress.
                if (!string.IsNullOrEmpty(group.Group.Caption))
                    cache.Graphics.DrawString(group.Group.Caption, SystemFonts.DefaultFont, SystemBrushes.ControlText, group.CaptionBounds);
                foreach (var item in group.Items)
                    ItemPainter.Draw(new GalleryItemInfoArgs(cache, item));
            }
        }
    }
    public partial class StandaloneGalleryPainter : GalleryControlPainter
    {
        protected override GalleryItemPainter CreateItemPainter() => new StandaloneGalleryItemPainter();
    }
    /// <summary>Paints an item: its image and caption, and a frame when it is checked.</summary>
    public partial class GalleryItemPainter
    {
        public virtual void Draw(GalleryItemInfoArgs e)
        {
            var info = e.ViewInfo;
            var gallery = info.Gallery;
            var palette = SvgPaletteHelper.GetSvgPalette(gallery.Provider, info.SvgPaletteState);
            var image = info.Item.ImageOptions.GetImage(gallery.ImageSize, palette);
            var imageBounds = new Rectangle(e.Bounds.X + (e.Bounds.Width - gallery.ImageSize.Width) / 2, e.Bounds.Y + 2, gallery.ImageSize.Width, gallery.ImageSize.Height);
            if (image != null) e.Cache.Graphics.DrawImage(image, imageBounds);
            if (gallery.ShowItemText && !string.IsNullOrEmpty(info.Item.Caption))
            {
                var textBounds = new Rectangle(e.Bounds.X, imageBounds.Bottom + 2, e.Bounds.Width, e.Bounds.Bottom - imageBounds.Bottom - 2);
                TextRenderer.DrawText(e.Cache.Graphics, info.Item.Caption, SystemFonts.DefaultFont, textBounds, SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
            if ((e.State & ObjectState.Selected) != 0) e.Cache.DrawRectangle(e.Cache.GetPen(SystemColors.Highlight, 2), e.Bounds);
        }
    }
    public partial class StandaloneGalleryItemPainter : GalleryItemPainter
    {
        /// <summary>The index of the item background for a state (0 normal, 1 hot, 2 pressed, 3 checked).</summary>
        protected virtual int CalcButtonImageIndex(ObjectState state) => (state & ObjectState.Selected) != 0 ? 3 : (state & ObjectState.Pressed) != 0 ? 2 : (state & ObjectState.Hot) != 0 ? 1 : 0;
        public override void Draw(GalleryItemInfoArgs e)
        {
            // State is never hot or pressed in this stub, so only checked items get this
            // background.
            if (CalcButtonImageIndex(e.State) > 0) e.Cache.FillRectangle(SystemColors.ControlLight, e.Bounds);
            base.Draw(e);
        }
    }
}

namespace DevExpress.XtraBars.Ribbon.ViewInfo
{
    public partial class ScaleDpiProvider
    {
        public DevExpress.XtraEditors.ScaleHelper ScaleDPI { get; } = new DevExpress.XtraEditors.ScaleHelper(DevExpress.XtraEditors.ScaleHelper.ScaleFactor);
    }

    /// <summary>Where a gallery's groups and items go in its bounds: groups one under another, items in rows.</summary>
    public partial class BaseGalleryViewInfo
    {
        public BaseGalleryViewInfo(BaseGallery gallery) { Gallery = gallery; }
        public BaseGallery Gallery { get; }
        public ScaleDpiProvider ScaleDpiProvider { get; } = new ScaleDpiProvider();
        public List<GalleryItemGroupViewInfo> Groups { get; } = new List<GalleryItemGroupViewInfo>();
        public Rectangle Bounds { get; private set; }
        protected virtual GalleryItemGroupViewInfo CreateGroupInfo(BaseGalleryViewInfo galleryInfo, DevExpress.XtraBars.Ribbon.GalleryItemGroup group) => new GalleryItemGroupViewInfo(galleryInfo, group);
        public Size ItemSize
        {
            get
            {
                var s = Gallery.ItemSize;
                if (!s.IsEmpty) return s;
                return new Size(Math.Max(Gallery.ImageSize.Width + 8, Gallery.ShowItemText ? 72 : 0), Gallery.ImageSize.Height + (Gallery.ShowItemText ? 24 : 8));
            }
        }
        public void CalcViewInfo(Rectangle bounds)
        {
            Bounds = bounds;
            Groups.Clear();
            int y = bounds.Y;
            foreach (var group in Gallery.Groups.Where(g => g.Visible && g.HasVisibleItems()))
            {
                var gi = CreateGroupInfo(this, group);
                y = gi.Calc(bounds.X, y, bounds.Width);
                Groups.Add(gi);
            }
        }
        public GalleryItemViewInfo GetItemInfo(Point p) => Groups.SelectMany(g => g.Items).FirstOrDefault(i => i.Bounds.Contains(p));
    }
    public partial class GalleryControlGalleryViewInfo : BaseGalleryViewInfo
    {
        public GalleryControlGalleryViewInfo(GalleryControlGallery gallery) : base(gallery) { }
    }
    public partial class GalleryItemGroupViewInfo
    {
        public GalleryItemGroupViewInfo(BaseGalleryViewInfo galleryInfo, DevExpress.XtraBars.Ribbon.GalleryItemGroup group) { GalleryInfo = galleryInfo; Group = group; }
        public BaseGalleryViewInfo GalleryInfo { get; }
        public DevExpress.XtraBars.Ribbon.GalleryItemGroup Group { get; }
        public Rectangle CaptionBounds { get; private set; }
        public List<GalleryItemViewInfo> Items { get; } = new List<GalleryItemViewInfo>();
        protected virtual GalleryItemViewInfo CreateItemViewInfo(GalleryItemGroupViewInfo groupInfo, DevExpress.XtraBars.Ribbon.GalleryItem item) => new GalleryItemViewInfo(groupInfo, item);
        internal int Calc(int x, int y, int width)
        {
            int captionHeight = string.IsNullOrEmpty(Group.Caption) ? 0 : SystemFonts.DefaultFont.Height + 4;
            CaptionBounds = new Rectangle(x, y, width, captionHeight);
            y += captionHeight;
            var size = GalleryInfo.ItemSize;
            int perRow = Math.Max(1, width / Math.Max(1, size.Width)), n = 0;
            Items.Clear();
            foreach (var item in Group.Items.Where(i => i.Visible))
            {
                var vi = CreateItemViewInfo(this, item);
                vi.Bounds = new Rectangle(x + n % perRow * size.Width, y + n / perRow * size.Height, size.Width, size.Height);
                Items.Add(vi);
                n++;
            }
            return y + (n + perRow - 1) / perRow * size.Height;
        }
    }
    public partial class GalleryItemViewInfo
    {
        public GalleryItemViewInfo(GalleryItemGroupViewInfo groupInfo, DevExpress.XtraBars.Ribbon.GalleryItem item) { GroupInfo = groupInfo; Item = item; }
        public GalleryItemGroupViewInfo GroupInfo { get; }
        public BaseGalleryViewInfo GalleryInfo => GroupInfo.GalleryInfo;
        public BaseGallery Gallery => GalleryInfo.Gallery;
        public DevExpress.XtraBars.Ribbon.GalleryItem Item { get; }
        public Rectangle Bounds { get; set; }
        /// <summary>
        /// Items here are only ever Normal or Selected, with no hot or pressed state, so the mouse
        /// does not highlight an item as it does in DevExpress.
        /// </summary>
        public ObjectState State => Item.Checked ? ObjectState.Selected : ObjectState.Normal;
        /// <summary>The state whose palette the item's SVG image is drawn with.</summary>
        protected virtual ObjectState CalcSvgPalleteState() => State;
        internal ObjectState SvgPaletteState => CalcSvgPalleteState();
    }
    public partial class GalleryItemInfoArgs : ObjectInfoArgs
    {
        public GalleryItemInfoArgs(GraphicsCache cache, GalleryItemViewInfo viewInfo) : base(cache) { ViewInfo = viewInfo; Bounds = viewInfo.Bounds; State = viewInfo.State; }
        public GalleryItemViewInfo ViewInfo { get; }
    }
}

namespace DevExpress.XtraBars.Ribbon.Drawing
{
    /// <summary>A panel that shows an HTML template's text, as the editors' HTML content control does.</summary>
    public partial class CustomHtmlContentControl : DevExpress.XtraEditors.HtmlContentControl { }
}

namespace DevExpress.XtraBars.Helpers
{
    /// <summary>Fills gallery editors with the skins the skin manager knows, or with the palettes of a skin.</summary>
    public static partial class SkinHelper
    {
        public static event EventHandler<CreateCustomGalleryItemEventArgs> CreateCustomGalleryItem;
        /// <summary>The gallery of a gallery editor (its Properties.Gallery).</summary>
        static BaseGallery GalleryOf(object galleryEdit)
        {
            object Get(object o, string name)
            {
                for (var t = o?.GetType(); t != null; t = t.BaseType)
                {
                    var p = t.GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
                    if (p != null) return p.GetValue(o, null);
                }
                return null;
            }
            return Get(Get(galleryEdit, "Properties"), "Gallery") as BaseGallery ?? galleryEdit as BaseGallery;
        }
        static DevExpress.XtraBars.Ribbon.GalleryItem NewItem(string skinName, bool compact)
        {
            var e = new CreateCustomGalleryItemEventArgs(skinName, compact);
            CreateCustomGalleryItem?.Invoke(null, e);
            return e.GalleryItem ?? new DevExpress.XtraBars.Ribbon.GalleryItem();
        }
        /// <summary>The skin the designers show themselves in: not offered to applications.</summary>
        const string DesignersSkinName = "DevExpress Design";
        /// <summary>A group a skin item goes in: the standard skins, the bonus skins or the theme skins.</summary>
        public static void InitSkinGallery(object galleryEdit, bool useDefaultCustomization, bool useDefaultEventHandler, bool showCompactSkins)
        {
            // useDefaultCustomization and useDefaultEventHandler are ignored here: no skin item
            // gets a preview image, and a click applies no skin. In DevExpress, the default
            // handler applies the clicked skin to the default look and feel.
            var gallery = GalleryOf(galleryEdit);
            if (gallery == null) return;
            gallery.BeginUpdate();
            try
            {
                gallery.Groups.Clear();
                var groups = new Dictionary<string, DevExpress.XtraBars.Ribbon.GalleryItemGroup>();
                foreach (SkinContainer skin in SkinManager.Default.Skins)
                {
                    if (skin.SkinName == DesignersSkinName) continue;
                    string groupName = SkinCollectionHelper.IsBonusSkin(skin.SkinName) ? "Bonus Skins" : SkinCollectionHelper.IsThemeSkin(skin.SkinName) ? "Theme Skins" : "Standard Skins";
                    if (!groups.TryGetValue(groupName, out var group)) { groups[groupName] = group = new DevExpress.XtraBars.Ribbon.GalleryItemGroup { Caption = groupName }; gallery.Groups.Add(group); }
                    foreach (bool compact in showCompactSkins && skin.SkinName == SkinManager.DefaultSkinName ? new[] { false, true } : new[] { false })
                    {
                        var item = NewItem(skin.SkinName, compact);
                        item.Caption = compact ? skin.SkinName + " Compact" : skin.SkinName;
                        item.Value = item.Tag = skin.SkinName;
                        item.Hint = item.Caption;
                        group.Items.Add(item);
                    }
                }
            }
            finally { gallery.EndUpdate(); }
        }
        /// <summary>An item for each palette of the skin a provider shows.</summary>
        public static void InitSkinPaletteGallery(object galleryEdit, ISkinProvider provider, bool useDefaultCustomization, bool useDefaultEventHandler, bool showGroupCaption)
        {
            // The two default flags are ignored here as well, so clicking a palette item applies
            // no palette, unlike DevExpress's default handler.
            var gallery = GalleryOf(galleryEdit);
            if (gallery == null) return;
            var skin = CommonSkins.GetSkin(provider);
            gallery.BeginUpdate();
            try
            {
                gallery.Groups.Clear();
                var group = new DevExpress.XtraBars.Ribbon.GalleryItemGroup { Caption = showGroupCaption ? skin.Name : "" };
                gallery.Groups.Add(group);
                foreach (var p in skin.SvgPalettes.Concat(skin.CustomSvgPalettes))
                {
                    var item = new DevExpress.XtraBars.Ribbon.GalleryItem { Caption = p.Key.Name, Value = p.Key.Name, Tag = p.Key.Name, Hint = p.Key.Name };
                    item.ImageOptions.Image = GetPalettePreviewImage(p.Value);
                    group.Items.Add(item);
                }
            }
            finally { gallery.EndUpdate(); }
        }
        /// <summary>A small image of a palette's colours side by side.</summary>
        public static Image GetPalettePreviewImage(SvgPalette palette)
        {
            var bmp = new Bitmap(32, 32);
            if (palette == null || palette.Colors.Count == 0) return bmp;
            using (var g = Graphics.FromImage(bmp))
            {
                var colors = palette.Colors.Select(c => c.Value).Distinct().Take(4).ToList();
                int w = 32 / colors.Count;
                for (int i = 0; i < colors.Count; i++)
                    using (var b = new SolidBrush(colors[i])) g.FillRectangle(b, i * w, 0, i == colors.Count - 1 ? 32 - i * w : w, 32);
            }
            return bmp;
        }
    }
}

namespace DevExpress.XtraBars.Designer
{
    /// <summary>A drop-down list of the skins the skin manager knows; choosing one sets SelectedSkinName.</summary>
    public partial class SkinPopupControlContainer : DevExpress.XtraEditors.PopupContainerControl, ISupportLookAndFeel
    {
        readonly GalleryControl gallery = new GalleryControl { Dock = DockStyle.Fill };
        string selectedSkinName;
        public SkinPopupControlContainer(object manager, bool showPalettes)
        {
            Size = new Size(360, 300);
            gallery.Gallery.ItemCheckMode = ItemCheckMode.SingleRadio;
            gallery.Gallery.ImageSize = new Size(16, 16);
            DevExpress.XtraBars.Helpers.SkinHelper.InitSkinGallery(gallery.Gallery, false, false, false);
            gallery.Gallery.ItemClick += (s, e) => SelectedSkinName = (string)e.Item.Value;
            Controls.Add(gallery);
        }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel(null);
        public virtual string SelectedSkinName
        {
            get => selectedSkinName;
            set
            {
                selectedSkinName = value;
                var item = gallery.Gallery.GetItemByValue(value);
                if (item != null && !item.Checked) gallery.Gallery.SetItemCheck(item, true);
            }
        }
        /// <summary>Enter takes the checked skin, as a click on it does.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.Enter) SelectedSkinName = selectedSkinName;
        }
    }
}
