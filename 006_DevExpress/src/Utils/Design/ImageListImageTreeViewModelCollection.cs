/*
 * Builds a flat list of tree rows linked by parent ID. Each default image gets a root row with
 * parent -1, followed by one child row per variant in its inner list, and each child carries the
 * root's ID. IDs come from the counter newItemID, which only grows. Inner-list events add or
 * remove child rows, and moves refresh the moved row.
 */
using DevExpress.Utils.Extensions;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Utils.Design {
    public class ImageListImageTreeViewModelCollection : ImageListImageViewModelCollectionBase<ImageTreeViewModelBase, DPIAwareImageBase> {
        /// <summary>
        /// Starts at 0 and is never reset, not even by a list reset. Example: a first image with
        /// two variants gets root 0 and children 1 and 2, and the counter moves to 3.
        /// </summary>
        int newItemID;
        public ImageListImageTreeViewModelCollection(DPIAwareImageCollection collection)
            : base(collection) {
        }

        protected override void PopulateCore() {
            foreach(var image in ImageList) {
                // Runs from the base constructor. The field has no initializer, so it is already 0
                // at that point.
                PopulateImage(newItemID, image);
                newItemID += 1 + image.ImageList.Count;
            }
        }

        protected override void OnItemAdded(DefaultImage image) {
            PopulateImage(newItemID, image);
            newItemID += 1 + image.ImageList.Count;
        }

        protected override void OnItemDeleting(DefaultImage image) {
            DeleteImage(image);
        }

        void PopulateImage(int startID, DefaultImage image) {
            var currentID = startID;
            var imageModel = CreateDefaultImageViewModel(currentID++, image);
            Add(imageModel);
            foreach(var awareImage in image.ImageList) {
                Add(CreateAwareImageViewModel(currentID++, imageModel.ID, awareImage));
            }
        }

        /// <summary>
        /// Removes the root row, then each child row, matching by reference.
        /// </summary>
        void DeleteImage(DefaultImage image) {
            this.Remove(x => x.Image == image);
            foreach(var awareImage in image.ImageList) {
                this.Remove(x => x.Image == awareImage);
            }
        }

        protected override void OnInnerListImageAdded(DPIAwareImageList list, DPIAwareImage awareImage) {
            // Throws if no root row's inner list holds the new variant.
            var defaultImageItem = this.OfType<DefaultImageTreeViewModel>().First(x => x.Image.ImageList.Contains(awareImage));
            // The new child takes the next counter value, so its ID need not follow its siblings'.
            Add(CreateAwareImageViewModel(newItemID++, defaultImageItem.ID, awareImage));
        }

        protected override void OnInnerListImageDeleting(DPIAwareImageList list, DPIAwareImage awareImage) {
            this.Remove(x => x.Image == awareImage);
        }

        protected override void OnInnerListImageMoved(DPIAwareImageList list, DPIAwareImage awareImage) {
            // First throws if no row wraps the moved variant.
            var item = this.First(x => x.Image == awareImage);
            item.Update();
        }

        static DefaultImageTreeViewModel CreateDefaultImageViewModel(int id, DefaultImage defaultImage) {
            return new DefaultImageTreeViewModel(id, -1, defaultImage);
        }

        static AwareImageTreeViewModel CreateAwareImageViewModel(int id, int parentID, DPIAwareImage awareImage) {
            return new AwareImageTreeViewModel(id, parentID, awareImage);
        }
    }
}
