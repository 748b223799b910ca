/*
 * Picker page for font icons. It hosts a FontIconsGalleryControl and a color selector, and it
 * recolors icons by rebuilding their SVG with FontIconSvgBuilder. A color change goes to the
 * selected item, or to every item when nothing is selected, and selecting an item moves the
 * selector to that item's color. Items are imported as SVG through an SVG resource picker
 * provider.
 */
using DevExpress.Utils.Design.Svg;
using System.Windows.Forms;
using DevExpress.Utils.Svg;

using DevExpress.Skins;
namespace DevExpress.Utils.Design {
    public class ImagePickerGalleryFontIconPage : ImagePickerGalleryVectorPage {
        FontIconsColorControl iconColorControl;
        public ImagePickerGalleryFontIconPage(IImagePickerForm form) : base(form) {
            InitColorSelector();
        }
        protected override string TabCaption { get { return "Font Icons"; } }
        /// <summary>
        /// The cast holds because CreateGalleryPanel creates a FontIconsGalleryControl.
        /// </summary>
        FontIconsGalleryControl GalleryPanelCore { get { return (FontIconsGalleryControl)ImageGalleryPanel; } }
        protected override IImageGalleryControl CreateGalleryPanel() {
            return new FontIconsGalleryControl() { Dock = DockStyle.Fill };
        }
        protected override void LoadImageGalleryAsync() {
            FontIconsGalleryStorage.Default.LoadAsync();
        }

        protected override IResourcePickerProvider CreateResourcePickerProvider() {
            // Passes a null value, so no current image is handed to the provider.
            return new SvgResourcePickerUIWrapper(null, typeof(SvgImage), Form.ServiceProvider);
        }
        protected override bool GetSupportFooter() { return true; }
        /// <summary>
        /// Builds the imported image from the selected item using its current color.
        /// </summary>
        protected override DXImageGalleryItem GetItemToImport() {
            var selItem = GalleryPanelCore.SelectedItem;
            return new FontIconGalleryItem(BuildResultIcon(selItem), selItem);
        }
        public override SvgImageInfo CreateCollectionImageInfo(DXImageGalleryItem item, string name, SvgBitmap svgBmp, string uri) {
            // Any SvgBitmap passed in is replaced by one rebuilt from the item's color, and the
            // name comes from the item's FriendlyName.
            svgBmp = new SvgBitmap(BuildResultIcon(item as FontIconGalleryItem));
            return new SvgImageInfo(item.FriendlyName, svgBmp);
        }
        /// <summary>
        /// Returns null for a null item. The builder keeps its default font family, so only the
        /// color values change.
        /// </summary>
        internal static SvgImage BuildResultIcon(FontIconGalleryItem item) {
            if (item == null) return null;
            var builder = new FontIconSvgBuilder();
            builder.ColorName = item.ColorName;
            builder.ColorHexValue = item.ColorHexValue;
            return builder.Build(item.GlyphNumber);
        }
        /// <summary>
        /// Created on first access, docked to the right and starting at the color "Empty", with
        /// ColorChanged forwarded to OnSelectedColorChanged.
        /// </summary>
        FontIconsColorControl IconColorControl {
            get {
                if(iconColorControl == null) {
                    iconColorControl = new FontIconsColorControl();
                    iconColorControl.Dock = DockStyle.Right;
                    iconColorControl.Margin = new Padding(10, 12, 10, 12);
                    iconColorControl.SetColor("Empty");
                    iconColorControl.ColorChanged += (s, e) => {
                        OnSelectedColorChanged();
                    };
                }
                return iconColorControl;
            }
        }
        /// <summary>
        /// Puts the selector in column 0, row 1 of TablePanel, brings it to the front and follows
        /// selection changes in the gallery.
        /// </summary>
        void InitColorSelector() {
            TablePanel.Controls.Add(IconColorControl);
            IconColorControl.BringToFront();
            TablePanel.SetColumn(IconColorControl, 0);
            TablePanel.SetRow(IconColorControl, 1);
            GalleryPanelCore.SelectedItemChanged += (s, e) => { OnSelectedItemChanged(); };

        }
        /// <summary>
        /// With no selection, every item in the shared data model is recolored and rebuilt, and
        /// then the whole gallery refreshes. Otherwise only the selected item and its gallery entry
        /// change. The iconColorControl field is read directly, which works because only the
        /// created control raises ColorChanged.
        /// </summary>
        void OnSelectedColorChanged() {
            var selItem = GalleryPanelCore.SelectedItem;
            if(selItem == null) {
                string selectedColor = iconColorControl.GetColorName();
                string colorValue = iconColorControl.GetColorHexValue();
                foreach(FontIconGalleryItem item in GalleryPanelCore.DataModel.AllItems) {
                    item.ColorName = selectedColor;
                    item.ColorHexValue = colorValue;
                    item.UpdateImage(BuildResultIcon(item));
                }
                GalleryPanelCore.UpdateItems();
                return;
            }
            selItem.ColorName = iconColorControl.GetColorName();
            selItem.ColorHexValue = iconColorControl.GetColorHexValue();
            selItem.UpdateImage(BuildResultIcon(selItem));
            GalleryPanelCore.UpdateSelected();
        }
        /// <summary>
        /// A null selection leaves the selector as it was.
        /// </summary>
        void OnSelectedItemChanged() {
            var selItem = GalleryPanelCore.SelectedItem;
            if(selItem != null) {
                IconColorControl.SetColor(selItem.ColorName);
            }
        }
    }
}
