/*
 * Defines the view models bound to the image list editor. Each wraps an image, fixes its display
 * key at construction, and exposes SortOrder from the image's ID. Update raises a change
 * notification for SortOrder, and for default images it first drops the cached preview so the next
 * Icon read rebuilds it. Tree view models add ID and ParentID for the tree list, and their
 * equality compares those two values plus the exact image instance.
 */
using System;
using System.Diagnostics;
using System.Drawing;

namespace DevExpress.Utils.Design {
    public abstract class ImageListBindableObject : BindableObject {
        internal void Update() =>
            UpdateCore();
        protected abstract void UpdateCore();
    }
    public abstract class ImageListImageViewModelBase<TImage> : ImageListBindableObject where TImage : DPIAwareImageBase {
        readonly string imageKey;
        readonly TImage image;
        /// <summary>
        /// Shown in place of a null or empty image key.
        /// </summary>
        static readonly string EmptyImageKey = "(EmptyImageKey)";
        public ImageListImageViewModelBase(TImage image) {
            // The image must be stored before GetImageKey runs, because the key methods read the
            // Image property and not their parameter.
            this.image = image;
            this.imageKey = GetImageKey(image);
        }

        /// <summary>
        /// If reading ImageID throws, Int32.MinValue is returned, which puts the item first in an
        /// ascending sort.
        /// </summary>
        public int SortOrder {
            get {
                try {
                    return Image.ImageID;
                } catch {
                    return Int32.MinValue;
                }
            }
        }
        public TImage Image => image;

        public string ImageKey => imageKey;

        protected virtual string GetImageKey(TImage image) {
            string key = Image.ImageKey;
            if (String.IsNullOrEmpty(key)) {
                key = EmptyImageKey;
            }
            return key;
        }

        protected override void UpdateCore() {
            this.RaisePropertyChanged("SortOrder");
        }
    }
    [DebuggerDisplay("ImageListDefaultImageViewModel(ImageKey = {ImageKey})")]
    public class ImageListDefaultImageViewModel : ImageListImageViewModelBase<DefaultImage> {
        Image icon;
        public ImageListDefaultImageViewModel(DefaultImage image) : base(image) {
            this.icon = null;
        }
        /// <summary>
        /// The preview is created on the first read and cached until UpdateCore clears it.
        /// </summary>
        public Image Icon => icon ?? (icon = LoadIcon(Image));

        protected override void UpdateCore() {
            // The old preview is disposed before the field is cleared, so a rebuilt preview
            // doesn't leave the previous image undisposed.
            if (icon != null) {
                icon.Dispose();
                icon = null;
            }
            base.UpdateCore();
        }
        static Image LoadIcon(DefaultImage image) {
            IImagePreviewSupports supports = image;
            return supports.CreatePreview();
        }
    }
    public abstract class ImageTreeViewModelBase : ImageListImageViewModelBase<DPIAwareImageBase> {
        readonly int id;
        readonly int parentID;
        public ImageTreeViewModelBase(int id, int parentID, DPIAwareImageBase awareImage) : base(awareImage) {
            this.id = id;
            this.parentID = parentID;
        }
        /// <summary>
        /// Equal only when ID, ParentID and the image reference all match. A different view model
        /// for the same image under another parent is not equal.
        /// </summary>
        public override bool Equals(object obj) =>
            ((obj is ImageTreeViewModelBase r)) ?
            (this.ID == r.ID && this.ParentID == r.ParentID && object.ReferenceEquals(Image, r.Image)) : (false);
        public override int GetHashCode() => base.GetHashCode();

        public int ID => id;

        public int ParentID => parentID;
    }
    [DebuggerDisplay("DefaultImageTreeViewModel(ID = {ID}, ParentID = {ParentID}, ImageKey = {ImageKey})")]
    public class DefaultImageTreeViewModel : ImageTreeViewModelBase {
        public DefaultImageTreeViewModel(int id, int parentID, DefaultImage defaultImage) : base(id, parentID, defaultImage) { }
        public new DefaultImage Image => (DefaultImage)base.Image;
    }
    [DebuggerDisplay("AwareImageTreeViewModel(ID = {ID}, ParentID = {ParentID}, ImageKey = {ImageKey})")]
    public class AwareImageTreeViewModel : ImageTreeViewModelBase {
        public AwareImageTreeViewModel(int id, int parentID, DPIAwareImage awareImage) : base(id, parentID, awareImage) { }
        protected override string GetImageKey(DPIAwareImageBase image) {
            // Example: an image whose key is 'open' at 144 DPI shows as 'open (144 DPI)'. This
            // override does not fall back to the empty-key placeholder.
            return String.Format("{0} ({1} DPI)", Image.ImageInfo.ImageKey, Image.DPI.ToString());
        }
        public new DPIAwareImage Image => (DPIAwareImage)base.Image;
    }
}
