/*
 * Wraps an SVG image as a gallery item that is always Large and Colored, with its tags and
 * visibility taken from SVG metadata. The metadata is either passed in or looked up lazily in the
 * default storage by the whitespace-free category name and the item's property name. Once found,
 * it is cached.
 */
using System.IO;
using DevExpress.Skins;
using DevExpress.Utils.Design.Svg;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public class VectorImageGalleryItem : DXImageGalleryItem, IImageGalleryItem<SvgImage>
    {
        private readonly ISkinProvider skinProvider;
        private SvgImageMetadata metadata;

        public override ChangeSetItem CreateChangeSetItem() => new VectorChangeSetItem(this);

        public override ChangeSetItem CreateChangeSetItem(string key) =>  new VectorChangeSetItem(key, this);

        public override void Save(string path) => SvgImage.Save(path);

        public override DXImageGalleryItemType ItemType => DXImageGalleryItemType.Colored;
        public override DXImageGalleryItemSize ItemSize => DXImageGalleryItemSize.Large;

        /// <summary>
        /// The stream is parsed here, so the SVG is read once when the item is built, while
        /// metadata is left for the first Metadata access.
        /// </summary>
        public VectorImageGalleryItem(string uri, Stream stream, ISkinProvider skinProvider) : base(uri, SvgImage.FromStream(stream))
        {
            this.metadata = null;
            this.skinProvider = skinProvider;
        }

        public VectorImageGalleryItem(string uri, SvgImage image, ISkinProvider skinProvider, string friendlyName, string categoryName, SvgImageMetadata metadata) : base(uri, image, friendlyName, categoryName, metadata?.Tags)
        {
            this.metadata = metadata;
            this.skinProvider = skinProvider;
        }

        protected override string[] GetTagsCore() => this.Metadata?.Tags ?? ZeroTags;

        /// <summary>
        /// Items with no metadata, or whose attributes equal SupportsCategorizationOnly, are
        /// hidden.
        /// </summary>
        protected internal override bool IsVisible
            =>  this.Metadata != null && this.Metadata.Attributes != SvgImageAttributes.SupportsCategorizationOnly;

        SvgImageMetadata LoadMetadata() => SvgImageMetadataStorage.Default.Metadata[ImageGalleryHelper.CleanWhiteSpaces(this.CategoryName), this.GetPropertyName()];


        /// <summary>
        /// A null lookup result is not cached, so the storage is queried again on each later
        /// access.
        /// </summary>
        public SvgImageMetadata Metadata => this.metadata ?? (this.metadata = this.LoadMetadata());

        public SvgImage Image => (SvgImage) this.ImageObject;

        public SvgImage SvgImage => this.Image;
    }
}
