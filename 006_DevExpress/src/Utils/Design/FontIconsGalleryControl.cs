/*
 * Gallery panel for font icons. It reads its items from the shared FontIconsGalleryStorage
 * singleton, wraps each one as an SVG gallery item tagged with its source item, and shows a
 * licensing note below the gallery. A custom chain of gallery control, gallery, view info and
 * painter keeps icon palettes in the normal state and draws selected items with a tinted fill and
 * a skin-colored border. After a page changes an item's color and image, UpdateSelected or
 * UpdateItems copies each item's current ImageObject back into its gallery item.
 */
using DevExpress.Utils.Design.ImagePickerAddon;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Drawing;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    public class FontIconsGalleryControl : ImageGalleryBase {
        /// <summary>
        /// Null when nothing is selected or when the selection is not a FontIconGalleryItem.
        /// </summary>
        public FontIconGalleryItem SelectedItem {
            get { return Options.SelectedItem as FontIconGalleryItem; }
        }
        /// <summary>
        /// DataModel and Storage both come from the process-wide singleton, so every instance of
        /// this control shows and changes the same items.
        /// </summary>
        public override DXImageGalleryDataModel DataModel {
            get { return FontIconsGalleryStorage.Default.DataModel; }
        }
        public override ImageGalleryStorage Storage {
            get { return FontIconsGalleryStorage.Default; }
        }
        protected override GalleryControl CreateGalleryControl() {
            return new CustomGalleryControl();
        }
        protected override DXImageGalleryControlOptions CreateOptions() {
            return new DXImageGalleryControlOptions();
        }
        /// <summary>
        /// Puts the gallery inside a user control that fills its parent. A 49-pixel HTML panel with
        /// a transparent background is docked at the bottom to show a licensing note, with its text
        /// in the skin's disabled-text color.
        /// </summary>
        protected override Control GetMainControl() {
            var result = new DevExpress.XtraEditors.XtraUserControl() { Dock = DockStyle.Fill };
            result.Controls.Add(Gallery);
            var htmlPanel = new CustomHtmlContentControl();
            htmlPanel.BackColor = Color.Transparent;
            htmlPanel.Dock = DockStyle.Bottom;
            htmlPanel.Height = 49;
            htmlPanel.HtmlTemplate.Template = "<div class='txt'><b>NOTE</b>: Northwind Components does not embed, include, or distribute this icon font set. You must independently review and agree to <a href='https://www.vendor.example/go/Microsoft_FontIcons.aspx'>license</a> 3rd party icon collections from their respective owners. Use these icon fonts only if client machines run Microsoft Windows 10 or newer.</div>";
            htmlPanel.HtmlTemplate.Styles = ".txt { padding-top:8px; color:@DisabledText; }";
            result.Controls.Add(htmlPanel);
            return result;
        }
        protected override void SavePropertiesCore(ImagePickerFormPropertyStore store) {
        }
        protected override void RestorePropertiesCore(ImagePickerFormPropertyStore store) {
        }
        /// <summary>
        /// Tag keeps the source item so that UpdateItemImage can find it again later. The caption
        /// is also used as the hint.
        /// </summary>
        protected override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
            var icon = item as FontIconGalleryItem;
            var galleryItem = new FastSvgGalleryItem() { Caption = icon.Caption, Hint = icon.Caption, Tag = icon };
            galleryItem.ImageOptions.SvgImage = (SvgImage)icon.ImageObject;
            return galleryItem;
        }
        /// <summary>
        /// Only Panel2 of the split container stays visible, and the category label is hidden.
        /// </summary>
        protected override void InitializeOptions() {
            base.InitializeOptions();
            SplitContainerControl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2;
            LabelCategories.Visible = false;
        }
        /// <summary>
        /// Reads the image from the item stored in Tag, so the caller must update that item's
        /// ImageObject first.
        /// </summary>
        void UpdateItemImage(GalleryItem galleryItem) {
            var dxItem = galleryItem.Tag as DXImageGalleryItem;
            galleryItem.ImageOptions.SvgImage = (SvgImage)dxItem.ImageObject;
        }
        /// <summary>
        /// Refreshes only the checked gallery item, and does nothing when no item is checked.
        /// </summary>
        public void UpdateSelected() {
            var checkedItem = Gallery.Gallery.GetCheckedItem();
            if(checkedItem != null) UpdateItemImage(checkedItem);
        }
        /// <summary>
        /// Walks every item in every group between BeginUpdate and EndUpdate, so the gallery
        /// applies all the changes as one batch.
        /// </summary>
        public void UpdateItems() {
            GalleryControlGallery galleryCore = Gallery.Gallery;
            galleryCore.BeginUpdate();
            foreach(GalleryItemGroup group in galleryCore.Groups) {
                foreach(GalleryItem item in group.Items) {
                    UpdateItemImage(item);
                }
            }
            galleryCore.EndUpdate();
        }
    }
    class CustomGalleryControl : GalleryControl {
        protected override GalleryControlGallery CreateGallery() {
            return new CustomGalleryControlGallery(this);
        }
    }
    /// <summary>
    /// Gallery that plugs in the custom painter and the custom view info.
    /// </summary>
    class CustomGalleryControlGallery : GalleryControlGallery {
        public CustomGalleryControlGallery(CustomGalleryControl galleryControl) : base(galleryControl) { }

        protected override GalleryControlPainter CreatePainter() {
            return new CustomGalleryControlPainter();
        }
        protected override BaseGalleryViewInfo CreateViewInfo() {
            return new CustomGalleryControlGalleryViewInfo(this);
        }
        /// <summary>
        /// Exposes the protected Provider so that CustomGalleryItemPainter can look up skin colors.
        /// </summary>
        public DevExpress.Skins.ISkinProvider SkinProvider {
          get { return Provider; }
        }
    }
    class CustomGalleryControlGalleryViewInfo : GalleryControlGalleryViewInfo {
        public CustomGalleryControlGalleryViewInfo(GalleryControlGallery gcg) : base(gcg) { }
        protected override GalleryItemGroupViewInfo CreateGroupInfo(BaseGalleryViewInfo bgvi, GalleryItemGroup gig) {
            return new CustomGalleryItemGroupViewInfo(bgvi, gig);
        }
        class CustomGalleryItemGroupViewInfo : GalleryItemGroupViewInfo {
            public CustomGalleryItemGroupViewInfo(BaseGalleryViewInfo bgvi, GalleryItemGroup gig) : base(bgvi, gig) { }
            protected override GalleryItemViewInfo CreateItemViewInfo(GalleryItemGroupViewInfo groupInfo, GalleryItem item) {
                return new CustomGalleryItemViewInfo(groupInfo, item);
            }
            class CustomGalleryItemViewInfo : GalleryItemViewInfo {
                public CustomGalleryItemViewInfo(GalleryItemGroupViewInfo gigvi, GalleryItem gi) : base(gigvi, gi) { }
                /// <summary>
                /// Always reports Normal, so each item's SVG is drawn with the normal-state palette
                /// whatever state the item is in.
                /// </summary>
                protected override ObjectState CalcSvgPalleteState() {
                    return ObjectState.Normal;
                }
            }
        }
    }
    class CustomGalleryControlPainter : StandaloneGalleryPainter {
        protected override GalleryItemPainter CreateItemPainter() {
            return new CustomGalleryItemPainter();
        }
        class CustomGalleryItemPainter : StandaloneGalleryItemPainter {
            /// <summary>
            /// Selected items use button image index 0, and every other state goes to the base
            /// logic.
            /// </summary>
            protected override int CalcButtonImageIndex(ObjectState state) {
                if((state & ObjectState.Selected) == ObjectState.Selected) {
                    return 0;
                }
                return base.CalcButtonImageIndex(state);
            }
            /// <summary>
            /// For a selected item it first fills the bounds with the skin's primary color at alpha
            /// 25 of 255. It then draws the base item over that fill and finishes with a border in
            /// the full color, 2 pixels wide and scaled for the current DPI. Items in any other
            /// state get only the base drawing.
            /// </summary>
            public override void Draw(GalleryItemInfoArgs e) {
                if((e.State & ObjectState.Selected) == ObjectState.Selected) {
                    var galleryCore = e.ViewInfo.Gallery as CustomGalleryControlGallery;
                    var color = Utils.Colors.DXSkinColorHelper.GetDXSkinColor(LookAndFeel.DXSkinColors.FillColors.Primary, galleryCore.SkinProvider as LookAndFeel.UserLookAndFeel);
                    e.Cache.FillRectangle(Color.FromArgb(25, color), e.Bounds);
                    base.Draw(e);
                    using (var solidBrush = new SolidBrush(color)) {
                        using(var pen = new Pen(solidBrush, e.ViewInfo.GalleryInfo.ScaleDpiProvider.ScaleDPI.ScaleHorizontal(2))) {
                            // Inset alignment puts the whole border stroke inside e.Bounds.
                            pen.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset;
                            e.Cache.DrawRectangle(pen, e.Bounds);
                        }
                    }
                    return;
                }
                base.Draw(e);
            }
        }
    }
}
