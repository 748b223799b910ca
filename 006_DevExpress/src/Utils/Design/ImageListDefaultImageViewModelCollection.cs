/*
 * Keeps a flat list of preview rows, one for each default image whose bitmap size equals the
 * collection's ImageSize. The list is built from ImageList when populated or reset, and rows are
 * added or removed as default images are added or deleted. When one of a default image's inner
 * variants is added or deleted, the row holding that variant is refreshed.
 */
using DevExpress.Utils.Extensions;
using System.Linq;

namespace DevExpress.Utils.Design {
    public class ImageListDefaultImageViewModelCollection : ImageListImageViewModelCollectionBase<ImageListDefaultImageViewModel, DefaultImage> {
        public ImageListDefaultImageViewModelCollection(DPIAwareImageCollection collection)
            : base(collection) {
        }

        protected override void PopulateCore() {
            ImageList.ForEach(x => AddViewModelIfImageMeetsFilter(x));
        }

        protected override void OnItemAdded(DefaultImage image) {
            AddViewModelIfImageMeetsFilter(image);
        }

        /// <summary>
        /// Removal is by reference, and an image with no row removes nothing.
        /// </summary>
        protected override void OnItemDeleting(DefaultImage image) {
            this.Remove(x => x.Image == image);
        }

        void AddViewModelIfImageMeetsFilter(DefaultImage image) {
            if(MeetsFilter(image)) Add(CreateViewModel(image));
        }

        /// <summary>
        /// Width and height must match exactly, so a 32x32 image is left out when ImageSize is
        /// 16x16. The check runs only when a row is created.
        /// </summary>
        bool MeetsFilter(DefaultImage image) {
            return image.ImageInfo.Image.Size.Equals(Collection.ImageSize);
        }

        protected override void OnInnerListImageAdded(DPIAwareImageList list, DPIAwareImage awareImage) {
            UpdateViewModel(awareImage);
        }

        protected override void OnInnerListImageDeleting(DPIAwareImageList list, DPIAwareImage awareImage) {
            UpdateViewModel(awareImage);
        }

        void UpdateViewModel(DPIAwareImage awareImage) {
            // No row may hold the variant, for example when its parent was filtered
            // out by size.
            var viewModel = this.FirstOrDefault(x => x.Image.ImageList.Contains(awareImage));
            if(viewModel != null) viewModel.Update();
        }

        static ImageListDefaultImageViewModel CreateViewModel(DefaultImage image) {
            return new ImageListDefaultImageViewModel(image);
        }
    }
}
