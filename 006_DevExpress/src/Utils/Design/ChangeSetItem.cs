/*
 * Pairs a gallery item with an optional key, which the one-argument constructors leave null; the
 * raster and vector subclasses re-expose the item under its concrete type.
 */
namespace DevExpress.Utils.Design {
    public abstract class ChangeSetItem
	{
		readonly DXImageGalleryItem item;
        private readonly string key;

        public ChangeSetItem(DXImageGalleryItem item) : this(null, item) { }

        public ChangeSetItem(string key, DXImageGalleryItem item)
        {
            this.key = key;
            this.item = item;
        }

        public string Key => key;

        public DXImageGalleryItem Item => item;
    }

    public sealed class RasterChangeSetItem : ChangeSetItem
    {
        public RasterChangeSetItem(DXImageGalleryItem item) : base(item) { }

        public RasterChangeSetItem(string key, DXImageGalleryItem item) : base(key, item) { }

        /// <summary>
        /// The new property hides the base one rather than overriding it, so code holding a
        /// ChangeSetItem reference gets the base type; if a vector item was passed in, the cast
        /// fails on access, not at construction.
        /// </summary>
        public new RasterImageGalleryItem Item => (RasterImageGalleryItem)base.Item;
    }

    public sealed class VectorChangeSetItem : ChangeSetItem
    {
        public VectorChangeSetItem(DXImageGalleryItem item) : base(item) { }

        public VectorChangeSetItem(string key, DXImageGalleryItem item) : base(key, item) { }

        public new VectorImageGalleryItem Item => (VectorImageGalleryItem)base.Item;
    }

}
