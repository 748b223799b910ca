/*
 * Wraps a bitmap as a gallery item that is either 16x16 (Small) or 32x32 (Large); gray-scaled
 * items also keep a recoloured copy. The size is worked out in the constructor, and the tags are
 * read from the image's metadata text. The item creates raster change set items and saves the
 * bitmap to a file.
 */
using System;
using System.Drawing;
using DevExpress.Utils.Helpers;

namespace DevExpress.Utils.Design {
    public class RasterImageGalleryItem : DXImageGalleryItem, IImageGalleryItem<Image>
    {
        public static readonly Size SmallItemSize = new Size(16, 16);
        public static readonly Size LargeItemSize = new Size(32, 32);
        /// <summary>
        /// Colour used to build DarkGrayScaledImage for gray-scaled items.
        /// </summary>
        private static readonly Color DarkGrayScaledColor = Color.FromArgb(240, 240, 240);

        readonly DXImageGalleryItemSize itemSize;
        readonly DXImageGalleryItemType itemType;
        readonly Image darkGrayScaledImage;

        public override DXImageGalleryItemSize ItemSize => this.itemSize;
        public override DXImageGalleryItemType ItemType => this.itemType;
        public Image DarkGrayScaledImage => darkGrayScaledImage;

        public RasterImageGalleryItem(string uri, Image image, DXImageGalleryItemType itemType) : base(uri, image)
        {
            // GetItemSize is virtual and runs inside the constructor, so an override sees its own
            // subclass fields still unset; an image of an unsupported size throws here.
            this.itemSize = this.GetItemSize(image);
            this.itemType = itemType;
            // Other item types leave DarkGrayScaledImage null.
            if (itemType == DXImageGalleryItemType.GrayScaled)
                darkGrayScaledImage = ColoredImageHelper.GetColoredImage(image, DarkGrayScaledColor);
        }

        public RasterImageGalleryItem(string uri, Image image, DXImageGalleryItemType itemType, string friendlyName, string categoryName, string[] tags) : base(uri, image, friendlyName, categoryName, tags) {
            this.itemSize = this.GetItemSize(image);
            this.itemType = itemType;
            if(itemType == DXImageGalleryItemType.GrayScaled)
                darkGrayScaledImage = ColoredImageHelper.GetColoredImage(image, DarkGrayScaledColor);
        }

        protected virtual DXImageGalleryItemSize GetItemSize(Image image)
        {
            // A null image is treated as Large rather than rejected.
            if (image == null)
                return DXImageGalleryItemSize.Large;

            if (IsSmallSize(image.Size))
                return DXImageGalleryItemSize.Small;

            if (IsLargeSize(image.Size))
                return DXImageGalleryItemSize.Large;

            // An image such as 16x32 or 48x48 reaches this line, which is why the loader filters
            // with IsImageValid before building items.
            throw new InvalidOperationException("Unsupported image size");
        }

        public static bool IsImageValid(Image image)
        {
            if (image == null)
                return false;

            Size size = image.Size;

            // Sizes must match exactly in both dimensions.
            return IsSmallSize(size) || IsLargeSize(size);
        }

        public static bool IsSmallSize(Size size) => size == SmallItemSize;
        public static bool IsLargeSize(Size size) => size == LargeItemSize;

        protected override string[] GetTagsCore()
        {
            // ZeroTags is returned when there is no image; otherwise the metadata text is split on
            // ';' and ','.
            if (Image == null) return ZeroTags;
            return ImageGalleryHelper.SplitRawTags(ImageMetadataHelper.LoadTags(Image));
        }

        public Image Image => (Image)ImageObject;

        public override ChangeSetItem CreateChangeSetItem() => new RasterChangeSetItem(this);

        public override ChangeSetItem CreateChangeSetItem(string key) => new RasterChangeSetItem(key, this);

        public override void Save(string path) => Image.Save(path);
    }
}
