/*
 * Supplies the content kinds of an image picker gallery. Each kind names its own image storage,
 * turns storage items into gallery items, and maps a picked gallery item back into result images,
 * an image resource or a URI description. The base class ties each content to a filter model held
 * in a shared persistent filter storage. InitFilterModel must run before GetFilterModel or
 * CreateFilterControl can find a model, and StoreProperties writes settings back only once that
 * model exists. The browse content shows a custom control instead of items and is backed by an
 * empty storage.
 */
using System;
using System.Drawing;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design.ImagePickerAddon {
    /// <summary>
    /// Event data pairing a gallery item with drop image options; the one-argument constructor
    /// leaves Item null.
    /// </summary>
    public class GalleryItemEventArgs : EventArgs {
        public GalleryItem Item { get; private set; }
        public DropImageOptions DropImageOptions { get; private set; }
        public GalleryItemEventArgs(DropImageOptions dropImageOptions) : this(null, dropImageOptions) { 
        }
        public GalleryItemEventArgs(GalleryItem item, DropImageOptions dropImageOptions) {
            this.DropImageOptions = dropImageOptions;
            Item = item;
        }
    }
    /// <summary>
    /// Describes where a picked image lives: its resource path plus the size and type variant
    /// requested.
    /// </summary>
    public sealed class ImageUriDetails { 
        public String ResourcePath { get; set; }
        public ImageSize ImageSize { get; set; }
        public ImageType ImageType { get; set; }
    }
    /// <summary>
    /// Base for one gallery tab. Derived classes supply the storage, the item factory and the
    /// filter control, and may fill result images or expose items as resources; filter state and
    /// persisted settings are handled here.
    /// </summary>
    public abstract class GalleryContentBase {
        public abstract ImageUriDetails GetUriDetails(GalleryItem item);
        public abstract object Key { get; }
        public virtual String Caption { get { return "Caption"; } }
        public abstract ImageGalleryStorage Storage { get; }
        public virtual bool Populated { get; set; }
        public virtual bool SupportSizes { get { return false; } }
        public virtual bool FilterButtonVisible { get { return true; } }
        /// <summary>
        /// Does nothing by default, so the result options stay unchanged for contents that do not
        /// override it.
        /// </summary>
        public virtual void GetResultImage(DropImageOptions result, GalleryItem item) {

        }
        /// <summary>
        /// Null by default, meaning the item cannot be exposed as a resource.
        /// </summary>
        public virtual IImageResource GetItemAsResource(GalleryItem item) {
            return null;
        }
        public abstract GalleryItem CreateGalleryItem(DXImageGalleryItem item);
        public ContentFilterModel GetFilterModel() {
            // Looks up, in the shared filter storage, the model that InitFilterModel registered
            // for this content.
            return PersistentState.FilterStorage.GetFilterModel(this);
        }
        public T GetFilterModel<T>() where T : ContentFilterModel {
            // Uses an "as" cast, so a model of another type yields null rather than throwing;
            // RasterGalleryContent.GetUriDetails relies on that null result.
            return PersistentState.FilterStorage.GetFilterModel(this) as T;
        }
        public bool IsFilterModelInitialized {
            get { return PersistentState.FilterStorage.IsInitialized(this); }
        }
        public void InitFilterModel() {
            // The property store must exist before CreateFilterModel runs, because the overrides
            // pass PropertyStore to the model constructor.
            PropertyStore = CreatePropertyStore();
            var filterModel = CreateFilterModel();
            // Saved properties are restored into the model before it is registered in the shared
            // storage.
            filterModel.RestoreProperties();
            PersistentState.FilterStorage.Add(filterModel, this);
        }
        protected virtual ContentFilterModel CreateFilterModel() {
            return new ContentFilterModel(Storage.DataModel.Categories, PropertyStore);
        }
        public System.Windows.Forms.Control CreateFilterControl() {
            // The control is initialized with the registered filter model and this content's
            // storage, and only its WinForms control is returned.
            var filterControl = CreateIFilterControl();
            filterControl.InitControl(GetFilterModel(), Storage);
            return filterControl.Control;
        }
        protected abstract IFilterControl CreateIFilterControl();
        /// <summary>
        /// Null until InitFilterModel assigns it.
        /// </summary>
        protected PropertyStore PropertyStore { get; set; }
        private PropertyStore CreatePropertyStore() {
            // Wraps the shared persistent store together with this content's Caption.
            return new PropertyStore(PersistentState.Store, Caption);
        }
        public virtual void StoreProperties() {
            // Without this check, calling StoreProperties before InitFilterModel would have no
            // model to store; as written it is a no-op in that case.
            if (IsFilterModelInitialized) {
                var filterModel = GetFilterModel();
                filterModel.StoreProperties();
            }
        }
    }
    public class SvgGalleryContent : GalleryContentBase {
        /// <summary>
        /// A single static key per class, so every instance of this content reports the same Key.
        /// </summary>
        static readonly object contentKey = new object();

        public override object Key { get { return contentKey; } }
        public override String Caption { get { return "SVG"; } }
        public override ImageGalleryStorage Storage {
            get { return DXSvgImageGalleryStorage.Default; }
        }
        public override IImageResource GetItemAsResource(GalleryItem item) {
            // Only vector-tagged items become resources; raster-tagged items, which
            // CreateGalleryItem also accepts, yield null.
            var vectorItem = item.Tag as VectorImageGalleryItem;
            if(vectorItem != null) {
                return new SvgGalleryItemAsResource(vectorItem);
            }
            return null;
        }
        public override void GetResultImage(DropImageOptions result, GalleryItem item) {
            var vectorItem = item.Tag as VectorImageGalleryItem;
            // A raster-tagged item leaves the result untouched, because only SvgImage is set here.
            if (vectorItem != null) {
                result.SvgImage = vectorItem.SvgImage;
            }
        }
        public override ImageUriDetails GetUriDetails(GalleryItem item) {
            var vectorItem = item.Tag as VectorImageGalleryItem;
            if(vectorItem == null) {
                return null;
            }
            // Vector items always report the default size and type.
            return new ImageUriDetails {
                ResourcePath = vectorItem.Uri,
                ImageSize = ImageSize.Default,
                ImageType = ImageType.Default
            };
        }

        /// <summary>
        /// Exposes a vector item as a resource. Its image options capture the item's SvgImage once,
        /// at construction; Name is the item's friendly name.
        /// </summary>
        internal class SvgGalleryItemAsResource : IImageResource {
            VectorImageGalleryItem item;

            public SvgGalleryItemAsResource(VectorImageGalleryItem item) {
                this.item = item;
                imageOptions.SvgImage = item.SvgImage;
            }

            DevExpress.Utils.ImageOptions imageOptions = new DevExpress.Utils.ImageOptions();

            DevExpress.Utils.ImageOptions IImageResource.ImageOptions { get { return imageOptions; } }

            string IImageResource.Name { get { return item.FriendlyName; } }

            bool IImageResource.Save(string filePath) {
                // Returns false without writing a file when the item has no SVG image.
                if(item.SvgImage != null) {
                    item.SvgImage.Save(filePath);
                    return true;
                }
                return false;
            }
        }
        /// <summary>
        /// Builds a FastSvgGalleryItem for either kind. Vector items get their SvgImage; any other
        /// item is cast to a raster item and gets its bitmap, so an item of neither kind throws
        /// InvalidCastException. Tag keeps the source item so the other methods can recover it.
        /// </summary>
        public override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
            var vectorItem = item as VectorImageGalleryItem;
            var result = new FastSvgGalleryItem {
                Caption = item.Name,
                Tag = item
            };
            if (vectorItem != null) {
                result.ImageOptions.SvgImage = vectorItem.SvgImage;
            }
            else {
                result.ImageOptions.Image = ((RasterImageGalleryItem)item).Image;
            }
            return result;
        }
        protected override IFilterControl CreateIFilterControl() {
            return new SvgFilterControl();
        }
    }
    public class RasterGalleryContent : GalleryContentBase {
        static readonly object contentKey = new object();
        public override object Key { get { return contentKey; } }
        public override String Caption { get { return "PNG"; } }
        public override bool SupportSizes { get { return true; } }
        public override ImageGalleryStorage Storage {
            get { return DXImageGalleryStorage.Default; }
        }
        protected override ContentFilterModel CreateFilterModel() {
            // Uses a raster filter model, whose ItemSize setting GetUriDetails reads.
            return new RasterContentFilterModel(Storage.DataModel.Categories, PropertyStore);
        }
        public override IImageResource GetItemAsResource(GalleryItem item) {
            var rasterItem = item.Tag as RasterImageGalleryItem;
            if(rasterItem != null) {
                return new RasterGalleryItemAsResource(rasterItem);
            }
            return null;
        }
        public override void GetResultImage(DropImageOptions result, GalleryItem item) {
            // Sets Image to the picked item and also fills both size slots: the item goes into its
            // own slot, and its sibling of the other size, found by sibling ID and the same item
            // type, fills the other. If no sibling is found, that slot is left as it was. Example:
            // picking a small item sets Image and SmallImage to it and LargeImage to its large
            // sibling.
            var rasterItem = item.Tag as RasterImageGalleryItem;
            if (rasterItem != null) {
                result.Image = rasterItem.Image;
                // Any size other than Small is treated as large.
                if(rasterItem.ItemSize == DXImageGalleryItemSize.Small) {
                    result.SmallImage = rasterItem.Image;
                    var siblingItem = Storage.DataModel.FindObjectByName(rasterItem.GetSiblingID(), rasterItem.ItemType) as RasterImageGalleryItem;
                    if(siblingItem != null)
                        result.LargeImage = siblingItem.Image;
                } else {
                    result.LargeImage = rasterItem.Image;
                    var siblingItem = Storage.DataModel.FindObjectByName(rasterItem.GetSiblingID(), rasterItem.ItemType) as RasterImageGalleryItem;
                    if(siblingItem != null)
                        result.SmallImage = siblingItem.Image;
                }
            }
        }
        public override ImageUriDetails GetUriDetails(GalleryItem item) {
            // Null when no raster model is registered; the size then stays Default.
            var filterModel = GetFilterModel<RasterContentFilterModel>();
            var rasterItem = item.Tag as RasterImageGalleryItem;
            if(rasterItem == null) {
                return null;
            }
            var imageType = ImageType.Default;
            // Item types not listed here keep ImageType.Default.
            switch(rasterItem.ItemType) {
                case DXImageGalleryItemType.Colored:
                    imageType = ImageType.Colored;
                    break;
                case DXImageGalleryItemType.DevAV:
                    imageType = ImageType.BlackAndWhite;
                    break;
                case DXImageGalleryItemType.GrayScaled:
                    imageType = ImageType.GrayScaled;
                    break;
                case DXImageGalleryItemType.Office2013:
                    imageType = ImageType.Office2013;
                    break;
            }
            var imageSize = ImageSize.Default;
            if(filterModel != null) {
                // With AnySize, small items report Small and every other size reports Default
                // rather than Large; for example, a large item under AnySize yields
                // ImageSize.Default, but under the Large filter it yields ImageSize.Large.
                switch(filterModel.ItemSize) {
                    case ItemSizeFilter.Large: imageSize = ImageSize.Large; break;
                    case ItemSizeFilter.Small: imageSize = ImageSize.Small; break;
                    case ItemSizeFilter.AnySize:
                        imageSize = rasterItem.ItemSize == DXImageGalleryItemSize.Small ? ImageSize.Small : ImageSize.Default;
                        break;
                }
            }
            return new ImageUriDetails {
                ResourcePath = rasterItem.Uri,
                ImageSize = imageSize,
                ImageType = imageType
            };
        }

        /// <summary>
        /// Raster counterpart of the vector resource adapter: it captures the item's bitmap at
        /// construction, and Save returns false when the item has no image.
        /// </summary>
        class RasterGalleryItemAsResource : IImageResource {
            RasterImageGalleryItem item;

            public RasterGalleryItemAsResource(RasterImageGalleryItem item) {
                this.item = item;
                imageOptions.Image = item.Image;
            }

            DevExpress.Utils.ImageOptions imageOptions = new DevExpress.Utils.ImageOptions();

            DevExpress.Utils.ImageOptions IImageResource.ImageOptions { get { return imageOptions; } }

            string IImageResource.Name { get { return item.FriendlyName; } }

            bool IImageResource.Save(string filePath) {
                if(item.Image != null) {
                    item.Image.Save(filePath);
                    return true;
                }
                return false;
            }
        }

        public override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
            var result = new GalleryItem {
                Caption = item.Name,
                Tag = item
            };
            // Unlike the vector content, every item is cast to a raster item unconditionally, so a
            // vector item here throws InvalidCastException.
            result.ImageOptions.Image = ((RasterImageGalleryItem)item).Image;
            return result;
        }
        protected override IFilterControl CreateIFilterControl() {
            return new RasterFilterControl();
        }
    }
    /// <summary>
    /// Content for browsing images instead of picking from a gallery. It has no items, no URIs and
    /// an empty storage, and the settings of its custom control are persisted alongside the filter
    /// settings.
    /// </summary>
    public class BrowseGalleryContent : GalleryContentBase, ISupportCustomGalleryContent {
        static readonly object _key = new object();

        /// <summary>
        /// Storage whose data model is empty and marked loaded; LoadAsync is overridden to do
        /// nothing, so nothing is ever fetched.
        /// </summary>
        class NullStorage : DXImageGalleryStorage {
            static NullStorage instance;
            public static NullStorage Default {
                get {
                    // Created on first access; the data model is set and the storage is marked
                    // loaded before the instance is returned.
                    if(instance == null) {
                        instance = new NullStorage();
                        instance.SetDataModelCore(new DXImageGalleryDataModel());
                        instance.MarkAsLoaded();
                    }
                    return instance;
                }
            }
            public override void LoadAsync() {
            }
        }

        public override object Key { get { return _key; } }
        public override String Caption { get { return "Browse"; } }
        public override bool SupportSizes { get { return false; } }
        public override bool FilterButtonVisible { get { return false; } }
        public override ImageGalleryStorage Storage { get { return NullStorage.Default; } }
        public override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
            return null;
        }
        protected override ContentFilterModel CreateFilterModel() {
            // Registers a raster filter model even though this content hides the filter button, so
            // the filter storage still holds a model for it.
            return new RasterContentFilterModel(Storage.DataModel.Categories, PropertyStore);
        }
        protected override IFilterControl CreateIFilterControl() {
            return new RasterFilterControl();
        }
        public override ImageUriDetails GetUriDetails(GalleryItem item) {
            return null;
        }
        ISupportPropertyStore CustomContentProperties { get; set; }
        /// <summary>
        /// Each call creates a new browser control and replaces the remembered one, so
        /// StoreProperties saves only the latest control's settings; they are restored from
        /// PropertyStore, which InitFilterModel sets.
        /// </summary>
        ICustomGalleryContent ISupportCustomGalleryContent.CreateCustomContent() {
            var result = new ImageBrowserControl();
            CustomContentProperties = result;
            if (CustomContentProperties != null)
                CustomContentProperties.Restore(PropertyStore);
            return result;
        }
        /// <summary>
        /// The custom control's settings are written first; the base then saves the filter model if
        /// it has been initialized.
        /// </summary>
        public override void StoreProperties() {
            if (CustomContentProperties != null)
                CustomContentProperties.Store(PropertyStore);
            base.StoreProperties();
        }
    }
}
