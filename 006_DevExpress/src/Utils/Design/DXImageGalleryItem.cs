/*
 * Adds to the shared gallery item the image's size and colour kind, a factory for the matching
 * change set item, and saving to a file; RasterImageGalleryItem and VectorImageGalleryItem
 * implement it.
 */
using DevExpress.Utils.Design.Svg;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public abstract class DXImageGalleryItem : ImageGalleryItem
    {
        protected DXImageGalleryItem(string uri, object image) : base(uri, image) { }

        protected DXImageGalleryItem(string uri, object image, string friendlyName, string categoryName, string[] tags) : base(uri, image, friendlyName, categoryName, tags) { }

        public abstract DXImageGalleryItemSize ItemSize { get; }

        public abstract DXImageGalleryItemType ItemType { get;}

        /// <summary>
        /// Implementations return the change set item of their own kind, so the cast in the raster
        /// or vector handler succeeds.
        /// </summary>
        public abstract ChangeSetItem CreateChangeSetItem();

        public abstract ChangeSetItem CreateChangeSetItem(string key);

        public abstract void Save(string path);
    }
}
