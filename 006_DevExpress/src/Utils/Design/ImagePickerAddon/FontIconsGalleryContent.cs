/*
 * Adds a "Font Icons" page to the image gallery picker, reading its items from the shared
 * FontIconsGalleryStorage.Default instance. Each stored FontIconGalleryItem becomes a gallery item
 * that shows its SVG image and keeps the source item in Tag. GetResultImage later reads the SVG
 * image back from that Tag. Sizes, the filter button and URI details are all turned off. The
 * page's own UI comes from a FontIconsGalleryControl that wraps this content.
 */
using System.Windows;
using DevExpress.Utils.Design;
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class FontIconsGalleryContent : GalleryContentBase, ISupportCustomGalleryContent {
		/// <summary>
		/// A single static object serves as the key, so every instance of this content reports the
		/// same Key.
		/// </summary>
		static readonly object contentKey = new object();
		public override object Key { get { return contentKey; } }
		public override string Caption { get { return "Font Icons"; } }
		public override bool SupportSizes { get { return false; } }
		public override bool FilterButtonVisible { get { return false; } }
		public override ImageGalleryStorage Storage { get { return FontIconsGalleryStorage.Default; } }

		public override GalleryItem CreateGalleryItem(DXImageGalleryItem item) {
			// The item is expected to be a FontIconGalleryItem. It is kept in Tag so that
			// GetResultImage and the gallery control can get back to it from the gallery item.
			var fItem = item as FontIconGalleryItem;
			var result = new FastSvgGalleryItem() { Caption = fItem.Caption, Hint = fItem.Caption, Tag = fItem };
			result.ImageOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)fItem.ImageObject;
			return result;
		}
		protected override ContentFilterModel CreateFilterModel() { return new NullFilterModel(); }
		protected override IFilterControl CreateIFilterControl() { return new RasterFilterControl(); }
		public override ImageUriDetails GetUriDetails(GalleryItem item) {
			return null;
		}
		public override void GetResultImage(DropImageOptions result, GalleryItem item) {
			// If Tag holds no FontIconGalleryItem, result is left as it was passed in.
			FontIconGalleryItem fItem = item.Tag as FontIconGalleryItem;
			if(fItem != null) {
				result.SvgImage = fItem.SvgImage;
			}
		}

		#region ISupportCustomGalleryContent
		/// <summary>
		/// The control gets this content so that it can build drop options through GetResultImage.
		/// </summary>
		ICustomGalleryContent ISupportCustomGalleryContent.CreateCustomContent() {
			return new FontIconsGalleryControl(this);
		}
		#endregion ISupportCustomGalleryContent
	}
}
