/*
 * Generic base for view-model lists that mirror a DPIAwareImageCollection's Images list. The
 * constructor stores the collection and calls PopulateCore at once, so derived PopulateCore
 * overrides run before derived constructor bodies. When a row wrapping a default image is added,
 * the list subscribes to that image's inner-list ListChanged event, and it unsubscribes when the
 * row is removed. Inner changes are routed to the OnInnerListImageAdded, Deleting and Moved hooks
 * for subclasses to handle.
 */
using DevExpress.Utils.Base;
using System;
using System.Linq;

namespace DevExpress.Utils.Design {
    public abstract class ImageListImageViewModelCollectionBase<TViewModel, TImage> : ViewModelCollectionBase<TViewModel, DefaultImage>
        where TViewModel : ImageListImageViewModelBase<TImage>
        where TImage : DPIAwareImageBase {
        readonly DPIAwareImageCollection collection;
        public ImageListImageViewModelCollectionBase(DPIAwareImageCollection collection)
            : base(collection.Images) {
            this.collection = collection;
            // This is a virtual call from the constructor, so derived fields still hold their
            // default values here.
            PopulateCore();
        }

        protected override void OnItemMoved(DefaultImage image) {
            // An image without a row, for example one left out by the preview filter, is skipped.
            TViewModel item = Items.FirstOrDefault(x => x.Image == image);
            if(item != null) {
                item.Update();
            }
        }

        protected override void OnListReset() {
            // The base reset runs first, then the rows are rebuilt from the current list.
            base.OnListReset();
            PopulateCore();
        }

        protected override void OnViewModelItemAdded(TViewModel viewModel) {
            // Only rows whose image is a DefaultImage subscribe, so child rows for variants are
            // skipped.
            var image = viewModel.Image as DefaultImage;
            if(image != null) {
                 ((XtraCollection<DPIAwareImage>)image.ImageList).ListChanged += OnInnerImageListChanged;
            }
        }

        protected override void OnViewModelItemRemoved(TViewModel viewModel) {
            var image = viewModel.Image as DefaultImage;
            if(image != null) {
                ((XtraCollection<DPIAwareImage>)image.ImageList).ListChanged -= OnInnerImageListChanged;
            }
        }

        /// <summary>
        /// Each collection instance keeps its own subscription, so one inner change reaches every
        /// collection that has a row for that image.
        /// </summary>
        void OnInnerImageListChanged(object sender, ListChangeEventArgs e) {
            DPIAwareImageList list = (DPIAwareImageList)sender;
            switch(e.ChangeType) {
                case ListChangeType.ItemAdded:
                    // On ItemAdded and ItemDeleting the item can still be read at e.Index. Moves
                    // use e.NewIndex.
                    OnInnerListImageAdded(list, list[e.Index]);
                    break;
                case ListChangeType.ItemDeleting:
                    OnInnerListImageDeleting(list, list[e.Index]);
                    break;
                case ListChangeType.ItemMoved:
                    OnInnerListImageMoved(list, list[e.NewIndex]);
                    break;
                // Needs no work, because the row was already handled at ItemDeleting while the
                // item was still in the list.
                case ListChangeType.ItemDeleted:
                    break;
                default:
                    // Any other change type throws.
                    throw new Exception("ChangeType");
            }
        }

        /// <summary>
        /// The default hooks do nothing.
        /// </summary>
        protected virtual void OnInnerListImageAdded(DPIAwareImageList list, DPIAwareImage awareImage) { }
        protected virtual void OnInnerListImageDeleting(DPIAwareImageList list, DPIAwareImage awareImage) { }
        protected virtual void OnInnerListImageMoved(DPIAwareImageList list, DPIAwareImage awareImage) { }

        /// <summary>
        /// Casts the ModelList passed to the base class, which is the collection's Images list.
        /// </summary>
        public DefaultImageList ImageList { get { return (DefaultImageList)ModelList; } }
        public DPIAwareImageCollection Collection { get { return collection; } }
    }
}
