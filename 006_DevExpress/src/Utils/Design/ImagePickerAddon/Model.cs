/*
 * Tracks which image gallery categories are shown and, in the raster variant, which item sizes and
 * types are shown, and tells listeners through FilterChanged when that selection changes.
 * ContentFilterModel keeps a BindingList of visible categories that starts with every source
 * category. Adding or removing a category raises FilterChanged at once, unless the calls sit
 * between BeginUpdate and EndUpdate, which defer them to a single notification. Filter hands
 * visibility predicates to an IFilterableUI. StoreProperties writes the selection into a
 * PropertyStore as ';'-joined strings plus a flag, and RestoreProperties reads them back only when
 * that flag is set.
 */
using DevExpress.Utils.Design;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace DevExpress.Utils.Design.ImagePickerAddon {
    public class ContentFilterModel {
        public event EventHandler FilterChanged;
        /// <summary>
        /// Nesting depth of BeginUpdate calls; while it is nonzero, list changes only mark
        /// shouldUpdate instead of raising FilterChanged.
        /// </summary>
        int lockUpdate;
        /// <summary>
        /// Set by every list change; EndUpdate raises FilterChanged once if it is set, then clears
        /// it.
        /// </summary>
        bool shouldUpdate;

        /// <summary>
        /// Currently visible categories; IsCategoryVisible is a Contains check on this list.
        /// </summary>
        BindingList<DXImageGalleryCategory> innerList;
        /// <summary>
        /// Full category set; Restore walks it so that categories not currently visible can be
        /// shown again.
        /// </summary>
        IEnumerable<DXImageGalleryCategory> srcCollection;

        protected DevExpress.Utils.Design.PropertyStore propStore;

        /// <summary>
        /// Property key under which Store writes the ';'-joined names of the visible categories.
        /// </summary>
        const string strCategoies = "VisibleCategories";
        /// <summary>
        /// Flag key written by StoreProperties; RestoreProperties ignores stored values unless this
        /// reads true, so with nothing stored every category stays visible.
        /// </summary>
        const string strShouldRestore = "ShouldRestore";

        public ContentFilterModel(IEnumerable<DXImageGalleryCategory> srcCollection, DevExpress.Utils.Design.PropertyStore propStore) {
            this.srcCollection = srcCollection;
            // Every source category starts visible.
            innerList = new BindingList<DXImageGalleryCategory>();
            foreach(var category in srcCollection) {
                innerList.Add(category);
            }
            // Subscribed after seeding, so the initial adds raise nothing.
            innerList.ListChanged += _ListChanged;
            this.propStore = propStore;
        }
        void _ListChanged(object sender, ListChangedEventArgs e) {
            shouldUpdate = true;
            // Only adds and removes raise the event; other change types such as ItemChanged or
            // Reset do not.
            if(lockUpdate != 0)
                return;
            switch(e.ListChangedType) {
                case ListChangedType.ItemAdded:
                case ListChangedType.ItemDeleted:
                    RaiseFilterChanged();
                    break;
            }
        }
        /// <summary>
        /// The visibility check keeps the list free of duplicates, so showing an already visible
        /// category changes nothing and raises no event.
        /// </summary>
        void Show(DXImageGalleryCategory category) {
            if(!IsCategoryVisible(category))
                innerList.Add(category);
        }
        void Hide(DXImageGalleryCategory category) {
            if(IsCategoryVisible(category))
                innerList.Remove(category);
        }
        public void SetVisibility(DXImageGalleryCategory category, bool visible) {
            if(visible)
                Show(category);
            else
                Hide(category);
        }
        public virtual bool IsCategoryVisible(DXImageGalleryCategory category) {
            return innerList.Contains(category);
        }
        public virtual bool IsItemVisible(DXImageGalleryItem item) {
            return true;
        }
        /// <summary>
        /// Calls nest: each call raises the counter and must be balanced by EndUpdate, as
        /// RestoreProperties does in a finally block.
        /// </summary>
        public void BeginUpdate() {
            lockUpdate++;
        }
        public void EndUpdate() {
            lockUpdate--;
            if(shouldUpdate)
                RaiseFilterChanged();
            shouldUpdate = false;
        }
        public List<DXImageGalleryCategory> ToList() {
            return innerList.ToList();
        }
        protected void RaiseFilterChanged() {
            if(FilterChanged != null)
                FilterChanged(this, EventArgs.Empty);
        }
        /// <summary>
        /// Passes the method as a predicate, so the UI decides which categories to keep; virtual
        /// dispatch means overrides of IsCategoryVisible apply.
        /// </summary>
        public virtual void Filter(IFilterableUI ui) {
            ui.FilterCategories(IsCategoryVisible);
        }
        /// <summary>
        /// Store runs first so that subclass values are in the store before the flag is added and
        /// everything is written in one Store call.
        /// </summary>
        public void StoreProperties() {
            Store();
            propStore.AddProperty(strShouldRestore, true);
            propStore.Store();
        }
        public void RestoreProperties() {
            propStore.Restore();
            bool shouldRestore = propStore.RestoreBoolProperty(strShouldRestore, false);
            if(!shouldRestore)
                return;
            try {
                BeginUpdate();
                Restore();
            }
            finally {
                EndUpdate();
            }
        }
        protected virtual void Store() {
            // Example: visible "Arrows" then "Actions" gives "Arrows;Actions"; an empty list gives
            // an empty string.
            string categoryNames = string.Join(";", innerList.Select(x => x.CategoryName).ToArray());
            propStore.AddProperty(strCategoies, categoryNames);
        }
        protected virtual void Restore() {
            string categoryNames = propStore.RestoreProperty<string>(strCategoies, string.Empty);
            // RemoveEmptyEntries turns an empty stored string into an empty list, which hides
            // every category; "A;;B" gives A and B.
            var visibleCategoryNames = categoryNames.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries).ToList();
            // Categories are matched by name; already visible ones keep their place, and newly
            // shown ones are appended at the end.
            foreach(var category in srcCollection) {
                if(visibleCategoryNames.Contains(category.CategoryName))
                    Show(category);
                else
                    Hide(category);
            }
        }
    }
    /// <summary>
    /// Adds item filters on top of categories: size starts at AnySize with four item types enabled,
    /// and each setting change raises FilterChanged directly.
    /// </summary>
    public class RasterContentFilterModel: ContentFilterModel {
        HashSet<DXImageGalleryItemType> itemTypes;
        ItemSizeFilter itemSize;
        /// <summary>
        /// Pairs a size filter value with the caption that ToString returns for display.
        /// </summary>
        public class SizeItem {
            string _caption;
            public ItemSizeFilter ItemType { get; private set; }
            public SizeItem(ItemSizeFilter itemType, string caption) {
                ItemType = itemType;
                _caption = caption;
            }
            public override string ToString() {
                return _caption;
            }
        }
        public RasterContentFilterModel(IEnumerable<DXImageGalleryCategory> srcCollection, DevExpress.Utils.Design.PropertyStore store)
            : base(srcCollection, store) {
            itemSize = ItemSizeFilter.AnySize;
            itemTypes = new HashSet<DXImageGalleryItemType>();
            itemTypes.Add(DXImageGalleryItemType.Office2013);
            itemTypes.Add(DXImageGalleryItemType.DevAV);
            itemTypes.Add(DXImageGalleryItemType.Colored);
            itemTypes.Add(DXImageGalleryItemType.GrayScaled);
        }

        public ItemSizeFilter ItemSize {
            get { return itemSize; }
            private set {
                // An equal value returns early, so no extra FilterChanged is raised.
                if(itemSize == value)
                    return;
                itemSize = value;
                RaiseFilterChanged();
            }
        }
        public void SetItemSize(ItemSizeFilter size) {
            ItemSize = size;
        }
        public HashSet<DXImageGalleryItemType> ItemTypes {
            get {
                return itemTypes;
            }
        }
        /// <summary>
        /// HashSet.Add returns false for a type already present, so only a real change raises
        /// FilterChanged.
        /// </summary>
        public void ShowCollection(DXImageGalleryItemType itemType) {
            if(ItemTypes.Add(itemType))
                RaiseFilterChanged();
        }
        public void HideCollection(DXImageGalleryItemType itemType) {
            if(ItemTypes.Remove(itemType))
                RaiseFilterChanged();
        }
        /// <summary>
        /// The category predicate is applied first, then the item predicate.
        /// </summary>
        public override void Filter(IFilterableUI ui) {
            base.Filter(ui);
            ui.FilterItems(IsItemVisible);
        }
        /// <summary>
        /// Size is checked first, and a mismatch skips the type check. Example: with ItemSize
        /// Large, a Small item returns false; with AnySize, only the item type decides.
        /// </summary>
        public override bool IsItemVisible(DXImageGalleryItem item) {
            bool visible = true;
            if(ItemSize != ItemSizeFilter.AnySize)
                if(ItemSize == ItemSizeFilter.Large) {
                    visible = item.ItemSize == DXImageGalleryItemSize.Large;
                }
                else
                    visible = item.ItemSize == DXImageGalleryItemSize.Small;
            if(visible)
                visible = ItemTypes.Contains(item.ItemType);
            return visible;
        }
        static List<SizeItem> sizeItems;
        /// <summary>
        /// Built on the first call and cached in a static field shared by all instances, in the
        /// order All, 32x32, 16x16.
        /// </summary>
        public static List<SizeItem> GetSizeItems() {
            if(sizeItems == null) {
                sizeItems = new List<SizeItem>();
                sizeItems.Add(new SizeItem(ItemSizeFilter.AnySize, "All"));
                sizeItems.Add(new SizeItem(ItemSizeFilter.Large, "32x32"));
                sizeItems.Add(new SizeItem(ItemSizeFilter.Small, "16x16"));
            }
            return sizeItems;
        }
        protected override void Store() {
            base.Store();
            propStore.AddProperty("ItemSize", ItemSize);
            // Enum names joined by ';', the same format used for categories.
            string typeNames = string.Join(";", ItemTypes.Select(x => x.ToString()).ToArray());
            propStore.AddProperty("ItemTypes", typeNames);
        }
        protected override void Restore() {
            base.Restore();
            // A missing value falls back to AnySize.
            ItemSize = propStore.RestoreProperty<ItemSizeFilter>("ItemSize", ItemSizeFilter.AnySize);
            string typeNames = propStore.RestoreProperty<string>("ItemTypes", string.Empty);
            var visibleTypeNames = typeNames.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries).ToList();
            // Every enum value is visited: listed names are shown and all others are hidden, so an
            // empty stored string hides every item type.
            foreach(var v in (DXImageGalleryItemType[])Enum.GetValues(typeof(DXImageGalleryItemType))) {
                if(visibleTypeNames.Contains(v.ToString()))
                    ShowCollection(v);
                else
                    HideCollection(v);
            }
        }
    }
    /// <summary>
    /// Accepts every category and item and persists no filter values; it starts from an empty
    /// source list and a store created with an empty string.
    /// </summary>
    class NullFilterModel: ContentFilterModel {
        public NullFilterModel()
            : base(new List<DXImageGalleryCategory>(), new DevExpress.Utils.Design.PropertyStore(string.Empty)) {
        }
        protected override void Restore() {

        }
        protected override void Store() {

        }
        public override bool IsCategoryVisible(DXImageGalleryCategory category) {
            return true;
        }
        public override bool IsItemVisible(DXImageGalleryItem item) {
            return true;
        }
    }
}
