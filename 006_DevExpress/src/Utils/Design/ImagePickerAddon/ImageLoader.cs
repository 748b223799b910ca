/*
 * Builds thumbnails and final picker images from image files on disk, choosing raster or SVG
 * handling by ImageFile.Type. The object overload matches BatchLoader's load callback and ignores
 * anything that is not an ImageFile.
 */
using DevExpress.Dialogs.Core.Items;
using DevExpress.Dialogs.Core.Items.ThumbnailProviding;
using DevExpress.Skins;
using DevExpress.Utils.Design.ImagePickerAddon;
using DevExpress.Utils.Svg;
using System;
using System.Drawing;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class ImageLoader {
		public static void LoadThumbImage(object file) {
			var imgFile = file as ImageFile;
			if(imgFile != null)
				LoadThumbImage(imgFile);
		}
		public static void LoadThumbImage(ImageFile file) {
			var skinProvider = default(ISkinProvider);
			// On any failure the previous image, usually the shared default icon, is restored.
			// ThumbIsLoaded becomes true only when a new image replaced it, and ImageFile.Dispose
			// relies on that flag.
			Image prevImage = file.ThumbImage;
			try {
				switch(file.Type) {
					case ImageFileType.Raster:
						LoadRasterThumb(file);
						break;
					case ImageFileType.Vector:
						LoadSvgThumb(file, skinProvider);
						break;
				}
			} catch {
				file.ThumbImage = prevImage;
			}
			file.ThumbIsLoaded = file.ThumbImage != prevImage;
		}
		static void LoadRasterThumb(ImageFile file) {
			using(Bitmap image = new Bitmap(file.Path)) {
				// Images up to 64 by 64 are copied as they are; larger ones are scaled so their
				// longer side is 64.
				if(image.Width <= 64 && image.Height <= 64) {
					file.ThumbImage = new Bitmap(image);
				} else {
					Size sz = GetThumbnailSize(image, 64);
					file.ThumbImage = new Bitmap(image.GetThumbnailImage(sz.Width, sz.Height, null, IntPtr.Zero));
				}
				file.ImageSize = image.Size;
			}
		}
		static void LoadSvgThumb(ImageFile file, ISkinProvider skinProvider = null) {
			ImageOptions opt = new ImageOptions();
			opt.SvgImage = DevExpress.Utils.Svg.SvgImage.FromFile(file.Path);
			file.ThumbImage = opt.GetImage(skinProvider);
			file.ImageSize = new System.Drawing.Size((int)opt.SvgImage.Width, (int)opt.SvgImage.Height);
		}
		static Size GetThumbnailSize(Image img, int maxDimension) {
			int width = img.Width;
			int height = img.Height;

			// The longer side sets the scale. For 200 by 100 the ratio is 0.32, giving 64 by 32;
			// for 100 by 300 the result is 21 by 64 after truncation.
			double ratio = width > height ? (double)maxDimension / width : (double)maxDimension / height;
			return new Size((int)(width * ratio), (int)(height * ratio));
		}
		public static void LoadResultImage(ImageFile file, DropImageOptions result) {
			// Any exception is swallowed, leaving result with whatever was set before the failure.
			try {
				switch(file.Type) {
					case ImageFileType.Raster:
						LoadResultRasterImage(file, result);
						break;
					case ImageFileType.Vector:
						LoadResultSvgImage(file, result);
						break;
				}
			} catch {
			}
		}
		static void LoadResultRasterImage(ImageFile file, DropImageOptions result) {
			Bitmap image = new Bitmap(file.Path);
			result.Image = image;
			// Image is always set. An area of at most 256 pixels, such as 16 by 16, also fills
			// SmallImage; anything larger fills LargeImage.
			if(image.Size.Width * image.Size.Height <= 256) {
				result.SmallImage = image;
				return;
			}
			result.LargeImage = image;
		}
		static void LoadResultSvgImage(ImageFile file, DropImageOptions result, ISkinProvider skinProvider = null) {
			result.SvgImage = DevExpress.Utils.Svg.SvgImage.FromFile(file.Path);
		}
	}
}
