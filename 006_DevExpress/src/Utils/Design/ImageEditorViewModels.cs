/*
 * Adapts the SVG image editor view model to raster images. ImageEditorViewModel accepts only Image
 * values, loads files through Image.FromFile and turns SVG support off, so gallery loading and SVG
 * previews no longer affect it. ImageOptionsEditorViewModel turns SVG support back on and accepts
 * both SvgImage and Image, with file dialogs offering any image kind.
 */
using System;
using System.ComponentModel.Design;
using System.Drawing;
using System.IO;
using System.Resources.Tools;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Design.Properties;
using DevExpress.LookAndFeel.Helpers;
using DevExpress.Utils.Svg;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
    public class ImageEditorViewModel : SvgImageEditorViewModel {
        internal ImageEditorViewModel(object value, Type[] assignableTypes, IServiceProvider serviceProvider) :
            base(value, assignableTypes, serviceProvider) { }
        public ImageEditorViewModel(object value, IServiceProvider serviceProvider) :
            base(value, new Type[] { typeof(Image) }, serviceProvider) { }
        /// <summary>
        /// Vector files still go to the base loader even when SVG is off. Other existing files are
        /// decoded as raster images, and a missing file gives null.
        /// </summary>
        protected override object GetValueFromFile(string fileName) {
            if(File.Exists(fileName)) {
                if(IsSvgFile(fileName))
                    return base.GetValueFromFile(fileName);
                return Image.FromFile(fileName);
            }
            return null;
        }
        protected override Type GetEditValueType(string fileName) {
            if(!AllowUseSvg || !IsSvgFile(fileName))
                return typeof(Bitmap);
            return base.GetEditValueType(fileName);
        }
        /// <summary>
        /// Raster values are shown as they are; SVG values are rendered only when SVG is allowed,
        /// otherwise the preview stays empty.
        /// </summary>
        protected override Image GetDisplayImage() {
            object selectedImage = GetSelectedImage();
            Image image = selectedImage as Image;
            if(image == null && AllowUseSvg && selectedImage is SvgImage)
                image = RenderSvgImage((SvgImage)selectedImage);
            return image;
        }
        /// <summary>
        /// Without SVG support the gallery loading state never blanks the preview.
        /// </summary>
        protected override bool IsImageStorageLoading() {
            return AllowUseSvg && base.IsImageStorageLoading();
        }
        protected override ImageCollectionItemKind ImageType { get { return ImageCollectionItemKind.Bitmap; } }
        protected virtual bool AllowUseSvg { get { return false; } }
        /// <summary>
        /// Casts to Image, so an SVG value makes the cast throw here.
        /// </summary>
        public override IVsProjectImage CreateVsProjectItem(string str, object imageObject) {
            return new VsProjectRasterImage(str, (Image)imageObject);
        }
    }
    public class ImageOptionsEditorViewModel : ImageEditorViewModel {
        public ImageOptionsEditorViewModel(object value, IServiceProvider serviceProvider) :
            base(value, new Type[] { typeof(SvgImage), typeof(Image) }, serviceProvider) { }
        protected override ImageCollectionItemKind ImageType { get { return ImageCollectionItemKind.Any; } }
        protected override bool AllowUseSvg { get { return true; } }
    }
}
