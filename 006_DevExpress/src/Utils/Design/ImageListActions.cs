/*
 * Defines command objects for the image list editor. Each action holds the top-level
 * DefaultImageList and applies the change described by its parameter object when Execute is
 * called. Default images sit in that list, and each DefaultImage carries its own list of DPI-aware
 * variants. The set, update and remove actions move images between these two levels, while up,
 * down and delete work on whichever collection owns the target. The parameter classes only hold
 * the values passed to their constructors.
 */
using System;
using DevExpress.Utils.Base;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public abstract class ImageListActionBase<TArgument> {
        readonly DefaultImageList imageList;
        public ImageListActionBase(DefaultImageList imageList) {
            this.imageList = imageList;
        }
        /// <summary>
        /// Execute forwards straight to ExecuteCore with no checks of its own, so each subclass
        /// deals with its arguments itself.
        /// </summary>
        public void Execute(TArgument argument) =>
            ExecuteCore(argument);
        public DefaultImageList ImageList => imageList;
        protected abstract void ExecuteCore(TArgument argument);
    }
    public class ImageListSetAwareImageActionParams {
        readonly DefaultImage targetImage;
        readonly DefaultImage sourceImage;
        readonly int dpiValue;
        public ImageListSetAwareImageActionParams(DefaultImage target, DefaultImage source, int dpiValue) {
            targetImage = target;
            sourceImage = source;
            this.dpiValue = dpiValue;
        }
        public int DPI => dpiValue;
        public DefaultImage TargetImage => targetImage;
        public DefaultImage SourceImage => sourceImage;
    }
    /// <summary>
    /// AwareImage is the variant being changed, SourceImage is the image that owns it now, and
    /// TargetImage is the image that will own it afterwards.
    /// </summary>
    public class ImageListUpdateAwareImageActionParams {
        readonly DefaultImage sourceImage;
        readonly DefaultImage targetImage;
        readonly DPIAwareImage awareImage;
        readonly int dpiValue;
        public ImageListUpdateAwareImageActionParams(DefaultImage sourceImage, DefaultImage targetImage, DPIAwareImage awareImage, int dpiValue) {
            this.sourceImage = sourceImage;
            this.targetImage = targetImage;
            this.awareImage = awareImage;
            this.dpiValue = dpiValue;
        }

        public DefaultImage SourceImage => sourceImage;
        public DefaultImage TargetImage => targetImage;
        public int DPI => dpiValue;
        public DPIAwareImage AwareImage => awareImage;
    }
    public class ImageListRemoveAwareImageActionParams {
        readonly DefaultImage targetImage;
        readonly DPIAwareImage awareImage;
        public ImageListRemoveAwareImageActionParams(DefaultImage target, DPIAwareImage awareImage) {
            targetImage = target;
            this.awareImage = awareImage;
        }
        public DefaultImage TargetImage => targetImage;
        public DPIAwareImage AwareImage => awareImage;
    }
    /// <summary>
    /// Base for the parameters of actions that need only the image itself, at either level.
    /// </summary>
    public abstract class ImageListImageActionParamsBase {
        readonly DPIAwareImageBase targetImage;
        public ImageListImageActionParamsBase(DPIAwareImageBase targetImage) {
            this.targetImage = targetImage;
        }
        public DPIAwareImageBase TargetImage => targetImage;
    }
    public class ImageListSetItemUpActionParams : ImageListImageActionParamsBase {
        public ImageListSetItemUpActionParams(DPIAwareImageBase targetImage) : base(targetImage) { }
    }
    public class ImageListSetItemDownActionParams : ImageListImageActionParamsBase {
        public ImageListSetItemDownActionParams(DPIAwareImageBase targetImage) : base(targetImage) { }
    }
    public class ImageListDeleteItemActionParams : ImageListImageActionParamsBase {
        public ImageListDeleteItemActionParams(DPIAwareImageBase targetImage) : base(targetImage) { }
    }
    public class ImageListSetAwareImageAction : ImageListActionBase<ImageListSetAwareImageActionParams> {
        public ImageListSetAwareImageAction(DefaultImageList imageList) : base(imageList) { }
        /// <summary>
        /// Turns a top-level image into a DPI variant. It removes the source from the top list and
        /// then calls AddOrReplace on the target's variant list with a DPIAwareImage that has the
        /// same locator at params.DPI. The predicate matches an existing entry with that DPI, so a
        /// second image set at 192 DPI stands in for the first.
        /// </summary>
        protected override void ExecuteCore(ImageListSetAwareImageActionParams @params) {
            ImageList.Remove(@params.SourceImage);
            @params.TargetImage.ImageList.AddOrReplace(
                x => x.DPI == @params.DPI,
                new DPIAwareImage(@params.SourceImage.ImageLocator, @params.DPI)
            );
        }
    }
    public class ImageListUpdateAwareImageAction : ImageListActionBase<ImageListUpdateAwareImageActionParams> {
        public ImageListUpdateAwareImageAction(DefaultImageList imageList) : base(imageList) { }
        protected override void ExecuteCore(ImageListUpdateAwareImageActionParams @params) {
            int oldPosition = @params.SourceImage.ImageList.IndexOf(@params.AwareImage);
            // The variant must be in the source's list, or the action throws before changing
            // anything.
            if(oldPosition == -1) {
                throw new Exception();
            }
            @params.SourceImage.ImageList.RemoveAt(oldPosition);
            // When the owner stays the same, the new variant goes back to the old index so the
            // order is kept. Example: a variant at index 2 changed to 144 DPI stays at index 2,
            // while one moved to another image is appended to the end of that image's list.
            if(@params.SourceImage == @params.TargetImage) {
                @params.TargetImage.ImageList.Insert(oldPosition, new DPIAwareImage(@params.AwareImage.ImageLocator, @params.DPI));
            }
            else {
                @params.TargetImage.ImageList.Add(new DPIAwareImage(@params.AwareImage.ImageLocator, @params.DPI));
            }
        }
    }
    public class ImageListRemoveAwareImageAction : ImageListActionBase<ImageListRemoveAwareImageActionParams> {
        public ImageListRemoveAwareImageAction(DefaultImageList imageList) : base(imageList) { }
        /// <summary>
        /// Reverses the set action. The variant leaves its owner's list, and a new DefaultImage
        /// with the same locator is appended to the top-level list without the DPI value.
        /// </summary>
        protected override void ExecuteCore(ImageListRemoveAwareImageActionParams @params) {
            @params.TargetImage.ImageList.Remove(@params.AwareImage);
            ImageList.Add(new DefaultImage(@params.AwareImage.ImageLocator));
        }
    }
    public class ImageListSetItemUpAction : ImageListActionBase<ImageListSetItemUpActionParams> {
        public ImageListSetItemUpAction(DefaultImageList imageList) : base(imageList) { }
        protected override void ExecuteCore(ImageListSetItemUpActionParams @params) {
            IXtraCollection collection = @params.TargetImage.OwnerCollection;
            // The owner collection is used, so this works for top-level images and for variants.
            // Index 0 is left alone, so the first item doesn't move.
            int oldPosition = collection.IndexOf(@params.TargetImage);
            if(oldPosition != 0) {
                collection.Move(oldPosition, oldPosition - 1);
            }
        }
    }
    public class ImageListSetItemDownAction : ImageListActionBase<ImageListSetItemDownActionParams> {
        public ImageListSetItemDownAction(DefaultImageList imageList) : base(imageList) { }
        protected override void ExecuteCore(ImageListSetItemDownActionParams @params) {
            IXtraCollection collection = @params.TargetImage.OwnerCollection;
            int oldPosition = collection.IndexOf(@params.TargetImage);
            int count = collection.Count;
            // Example: with count 3, an item at index 2 fails 2 < 2 and stays last; an item at
            // index 1 moves to 2.
            if(oldPosition < count - 1) {
                collection.Move(oldPosition, oldPosition + 1);
            }
        }
    }
    public class ImageListDeleteItemAction : ImageListActionBase<ImageListDeleteItemActionParams> {
        public ImageListDeleteItemAction(DefaultImageList imageList) : base(imageList) { }
        protected override void ExecuteCore(ImageListDeleteItemActionParams @params) {
            // Unlike the remove-aware action, nothing is added back, so the image leaves the
            // editor entirely.
            @params.TargetImage.OwnerCollection.Remove(@params.TargetImage);
        }
    }
}
