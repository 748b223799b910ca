/*
 * Coordinates selection and editing for an image-collection edit form. It keeps two view-model
 * lists over the same collection in step: a flat list of preview rows (ItemList) and a tree of
 * rows (TreeItemList). Setting either SelectedItem or SelectedPreviewItem finds the matching row
 * in the other list by its image, writes it straight to the backing field and raises change
 * notifications for both. Each edit method runs an action object built over the collection's
 * Images list and then reselects a tree row or refreshes the CanExecute flags. The CanExecute
 * flags depend on where the selected image sits in its owner collection.
 */
using DevExpress.Utils.Design;
using DevExpress.Utils.Extensions;
using System;
using System.Linq;

namespace DevExpress.Utils.Design {
    public class DPIAwareImageCollectionEditFormController : BindableObject, IDisposable {
        DPIAwareImageCollection imageList;
        ImageTreeViewModelBase selectedItem;
        ImageListDefaultImageViewModel selectedPreviewItem;
        ImageListDefaultImageViewModelCollection itemList;
        ImageListImageTreeViewModelCollection treeItemList;
        readonly ImageListSetAwareImageAction setAwareImageAction;
        readonly ImageListUpdateAwareImageAction updateAwareImageAction;
        readonly ImageListRemoveAwareImageAction removeAwareImageAction;
        readonly ImageListSetItemUpAction setItemUpAction;
        readonly ImageListSetItemDownAction setItemDownAction;
        readonly ImageListDeleteItemAction deleteItemAction;

        /// <summary>
        /// The view-model collections are built before the actions. The first tree row is written
        /// to the field directly, so no notifications are raised and selectedPreviewItem stays null
        /// until the selection changes.
        /// </summary>
        public DPIAwareImageCollectionEditFormController(DPIAwareImageCollection imageList) {
            this.imageList = imageList;
            this.itemList = new ImageListDefaultImageViewModelCollection(imageList);
            this.treeItemList = new ImageListImageTreeViewModelCollection(imageList);
            this.setAwareImageAction = new ImageListSetAwareImageAction(Images);
            this.updateAwareImageAction = new ImageListUpdateAwareImageAction(Images);
            this.removeAwareImageAction = new ImageListRemoveAwareImageAction(Images);
            this.setItemUpAction = new ImageListSetItemUpAction(Images);
            this.setItemDownAction = new ImageListSetItemDownAction(Images);
            this.deleteItemAction = new ImageListDeleteItemAction(Images);
            if(TreeItemList.Any())
                this.selectedItem = TreeItemList.First();
        }

        public ImageTreeViewModelBase SelectedItem {
            get { return selectedItem; }
            set {
                // The equality guard stops repeated notifications. UpdatePreviewItem sets the
                // preview field directly, so the two setters never call each other in a loop.
                if(SelectedItem == value) return;
                selectedItem = value;
                UpdatePreviewItem();
                OnSelectedItemChanged();
            }
        }

        public ImageListDefaultImageViewModel SelectedPreviewItem {
            get { return selectedPreviewItem; }
            set {
                if(SelectedPreviewItem == value) return;
                selectedPreviewItem = value;
                // UpdateSelectedItem writes selectedItem directly, which bypasses the SelectedItem
                // setter and its preview lookup.
                UpdateSelectedItem();
                SelectedPreviewItemChanged();
            }
        }

        /// <summary>
        /// Gives false with no selection, in a one-item owner collection, or for the first item in
        /// it. For example, in a list of three it is true only for the second and third items.
        /// </summary>
        public bool CanExecuteSetItemUp {
            get {
                if(SelectedItem == null) return false;
                var collection = SelectedImage.OwnerCollection;
                return collection.Count > 1 && !collection.IsFirstItem(SelectedImage);
            }
        }

        public bool CanExecuteSetItemDown {
            get {
                if(SelectedItem == null) return false;
                var collection = SelectedImage.OwnerCollection;
                return collection.Count > 1 && !collection.IsLastItem(SelectedImage);
            }
        }

        public bool CanExecuteDeleteItem { get { return SelectedItem != null; } }

        /// <summary>
        /// The action changes the collection, and the view-model lists follow through their change
        /// events. The new tree row for the source image is then looked up and selected.
        /// </summary>
        public void SetAwareImage(ImageListSetAwareImageActionParams @params) {
            this.setAwareImageAction.Execute(@params);
            SelectedItem = GetSelectedItemByImage(TreeItemList, @params.SourceImage);
        }

        public void UpdateAwareImage(ImageListUpdateAwareImageActionParams @params) {
            this.updateAwareImageAction.Execute(@params);
            SelectedItem = GetSelectedItemByImage(TreeItemList, @params.AwareImage);
        }

        public void RemoveAwareImage(ImageListRemoveAwareImageActionParams @params) {
            this.removeAwareImageAction.Execute(@params);
            SelectedItem = GetSelectedItemByImage(TreeItemList, @params.AwareImage);
        }

        /// <summary>
        /// Requires a selection, because SelectedImage dereferences SelectedItem. The selection
        /// stays the same, so only the CanExecute flags are refreshed for the new position.
        /// </summary>
        public void SetItemUp() {
            this.setItemUpAction.Execute(new ImageListSetItemUpActionParams(SelectedImage));
            CanExecuteChanged();
        }

        public void SetItemDown() {
            this.setItemDownAction.Execute(new ImageListSetItemDownActionParams(SelectedImage));
            CanExecuteChanged();
        }

        /// <summary>
        /// The delete params and the next row to select are worked out before deleting, while the
        /// selected rows still exist.
        /// </summary>
        public void DeleteItem() {
            var @params = new ImageListDeleteItemActionParams(SelectedImage);
            // Example: a selected row with SortOrder 5 that is last in its owner collection gives
            // 4. Otherwise it stays 5, and the code expects some row to hold SortOrder 5 after the
            // delete. First throws if no row matches.
            var nextItemID = SelectedItem.SortOrder;
            var imageCollection = SelectedItem.Image.OwnerCollection;
            if(imageCollection.IsLastItem(SelectedItem.Image))
                nextItemID = Math.Max(0, nextItemID - 1);
            this.deleteItemAction.Execute(@params);
            if(TreeItemList.Count != 0)
                SelectedItem = TreeItemList.First(x => x.SortOrder == nextItemID);
        }

        /// <summary>
        /// Arrange is reached through the ISupportsListArrange interface on the collection.
        /// </summary>
        public void Arrange() {
            ISupportsListArrange list = ImageList;
            list.Arrange();
        }

        /// <summary>
        /// Every action shares this list, which is the same Images list the view-model collections
        /// observe.
        /// </summary>
        DefaultImageList Images { get { return ImageList.Images; } }

        void CanExecuteChanged() {
            RaisePropertyChanged("CanExecuteSetItemUp");
            RaisePropertyChanged("CanExecuteSetItemDown");
            RaisePropertyChanged("CanExecuteDeleteItem");
        }

        /// <summary>
        /// SelectedPreviewItem is raised as well because UpdatePreviewItem changed its field
        /// without notifying.
        /// </summary>
        void OnSelectedItemChanged() {
            RaisePropertyChanged("SelectedItem");
            CanExecuteChanged();
            RaisePropertyChanged("SelectedPreviewItem");
        }

        void SelectedPreviewItemChanged() {
            RaisePropertyChanged("SelectedPreviewItem");
            RaisePropertyChanged("SelectedItem");
            CanExecuteChanged();
        }

        void UpdateSelectedItem() {
            this.selectedItem = GetSelectedItemByPreviewItem(TreeItemList, SelectedPreviewItem);
        }

        void UpdatePreviewItem() {
            this.selectedPreviewItem = GetPreviewItemBySelectedItem(ItemList, SelectedItem);
        }

        /// <summary>
        /// A null preview row maps to no selection. Otherwise rows match by reference equality of
        /// Image.
        /// </summary>
        static ImageTreeViewModelBase GetSelectedItemByPreviewItem(ImageListImageTreeViewModelCollection viewModelList, ImageListDefaultImageViewModel previewItem) {
            if(previewItem == null) return null;
            return viewModelList.Find(x => x.Image == previewItem.Image, x => x);
        }

        /// <summary>
        /// Matches with Equals instead of reference equality.
        /// </summary>
        static ImageTreeViewModelBase GetSelectedItemByImage(ImageListImageTreeViewModelCollection viewModelList, DPIAwareImageBase image) {
            return viewModelList.Find(x => x.Image.Equals(image), x => x);
        }

        /// <summary>
        /// A preview row matches when its image's ContainsImage reports the selected row's image.
        /// </summary>
        static ImageListDefaultImageViewModel GetPreviewItemBySelectedItem(ImageListDefaultImageViewModelCollection viewModelList, ImageTreeViewModelBase selectedItem) {
            if(selectedItem == null) return null;
            return viewModelList.Find(x => x.Image.ContainsImage(selectedItem.Image), x => x);
        }

        /// <summary>
        /// Throws NullReferenceException when nothing is selected, so callers check SelectedItem or
        /// a CanExecute flag first.
        /// </summary>
        DPIAwareImageBase SelectedImage { get { return SelectedItem.Image; } }

        public void Dispose() {
            Dispose(true);
        }
        /// <summary>
        /// Only the collection reference is dropped; after this, ImageList returns null.
        /// </summary>
        protected virtual void Dispose(bool disposing) {
            this.imageList = null;
        }

        public DPIAwareImageCollection ImageList { get { return this.imageList; } }

        public ImageListDefaultImageViewModelCollection ItemList { get { return this.itemList; } }

        public ImageListImageTreeViewModelCollection TreeItemList { get { return this.treeItemList; } }
    }
}
