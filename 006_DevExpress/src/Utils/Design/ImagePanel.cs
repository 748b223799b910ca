/*
 * Displays an image in a panel, centring it when it fits and anchoring it top-left otherwise, and
 * plays multi-frame images through the shared XtraAnimator. Setting Image repaints and
 * re-registers the animation. The animator then calls OnImageAnimation on each tick, which selects
 * the current frame and repaints, restarting at the final frame so playback loops. Frame counts
 * and intervals come from a lazily created AnimatedImageHelper that StartAnimation keeps in step
 * with Image.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design;
using DevExpress.Utils.Design.ImageTypeEditors.Quick;
using DevExpress.Utils.Design.ImageTypeEditors.Presentation;
using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Drawing.Animation;
using System.Drawing.Imaging;

namespace DevExpress.Utils.Design {
    public class ImagePanel : Panel, ISupportXtraAnimation, IAnimatedItem {
        public ImagePanel() : base() {
            // Double buffering keeps the frame-by-frame repaints from flickering.
            this.DoubleBuffered = true;
        }

        protected override void OnResize(EventArgs eventargs) {
            base.OnResize(eventargs);
            // Placement in OnPaint depends on the client size, so every resize must trigger a
            // repaint.
            Invalidate();
        }

        Image imageCore = null;
        [DefaultValue(null)]
        public Image Image {
            get { return imageCore; }
            set {
                imageCore = value;
                Invalidate();
                // Each assignment repaints and re-registers the animation with the animator, even
                // when the same image is assigned again.
                StartAnimation();
            }
        }
        protected override void Dispose(bool disposing) {
            if(disposing) {
                // Animation is stopped before the image is cleared, so no tick reaches
                // OnImageAnimation while it is being torn down.
                StopAnimation();
                this.Image = null;
            }
            base.Dispose(disposing);
        }
        void StartAnimation() {
            IAnimatedItem item = this;
            // Keeps the cached helper describing the current image, because every IAnimatedItem
            // member below reads from it.
            if(ImageHelper.Image != Image) ImageHelper.Image = Image;
            // Single-frame images are drawn statically and are not registered with the animator.
            if(item.FramesCount < 2) return;
            BaseAnimationInfo info = XtraAnimator.Current.Get(this, null);
            // Any earlier registration for this panel is removed first, so the animator holds at
            // most one entry for it.
            if(info != null) XtraAnimator.RemoveObject(this, null);
            XtraAnimator.Current.AddEditorAnimation(null, this, item, OnImageAnimation);
        }
        void StopAnimation() {
            XtraAnimator.RemoveObject(this);
        }
        protected virtual void OnImageAnimation(BaseAnimationInfo animInfo) {
            EditorAnimationInfo ei = animInfo as EditorAnimationInfo;
            // Guards against ticks that arrive after the image was cleared or can no longer
            // animate.
            if(Image == null || ei == null || !((ISupportXtraAnimation)this).CanAnimate) {
                StopAnimation();
                return;
            }
            if(!ei.IsFinalFrame) {
                Image.SelectActiveFrame(FrameDimension.Time, ei.CurrentFrame);
                Invalidate();
            } else {
                StopAnimation();
                // Stopping and re-adding the animation on the last frame makes playback loop
                // indefinitely.
                StartAnimation();
            }
        }
        protected override void OnPaint(PaintEventArgs e) {
            base.OnPaint(e);
            if(Image == null) return;
            Rectangle rect = PlacementHelper.Arrange(Image.Size, this.ClientRectangle, ContentAlignment.MiddleCenter);
            // The image is anchored top-left if it is larger than the client area in either
            // dimension. For example, a 200x100 image in a 150x300 panel exceeds the width, so it
            // is placed at the client's top-left corner.
            if(Image.Size.Width > this.ClientRectangle.Width || Image.Size.Height > this.ClientRectangle.Height) rect = PlacementHelper.Arrange(Image.Size, this.ClientRectangle, ContentAlignment.TopLeft);

            e.Graphics.DrawImage(Image, rect);
        }
        AnimatedImageHelper imageHelper = null;
        protected AnimatedImageHelper ImageHelper {
            get {
                // The helper is created on first use with whatever Image is set at that moment,
                // and StartAnimation replaces its image when Image changes.
                if(imageHelper == null)
                    imageHelper = new AnimatedImageHelper(Image);
                return imageHelper;
            }
        }
        /// <summary>
        /// Only images with more than one frame report as animatable, the same threshold
        /// StartAnimation uses.
        /// </summary>
        bool ISupportXtraAnimation.CanAnimate { get { return ImageHelper.FramesCount > 1; } }
        Control ISupportXtraAnimation.OwnerControl { get { return this; } }


        Rectangle IAnimatedItem.AnimationBounds { get { return this.ClientRectangle; } }

        int IAnimatedItem.AnimationInterval { get { return ImageHelper.AnimationInterval; } }

        int[] IAnimatedItem.AnimationIntervals { get { return ImageHelper.AnimationIntervals; } }

        AnimationType IAnimatedItem.AnimationType { get { return ImageHelper.AnimationType; } }

        int IAnimatedItem.FramesCount { get { return ImageHelper.FramesCount; } }

        int IAnimatedItem.GetAnimationInterval(int frameIndex) {
            return ImageHelper.GetAnimationInterval(frameIndex);
        }

        bool IAnimatedItem.IsAnimated { get { return ImageHelper.IsAnimated; } }

        /// <summary>
        /// Start and stop need no work here, because frame changes are applied in OnImageAnimation.
        /// </summary>
        void IAnimatedItem.OnStart() {
        }

        void IAnimatedItem.OnStop() {
        }

        object IAnimatedItem.Owner { get { return this; } }

        void IAnimatedItem.UpdateAnimation(BaseAnimationInfo info) {
            ImageHelper.UpdateAnimation(info);
        }
    }
}
