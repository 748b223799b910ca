using System.Drawing;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The picker of raster images: the resource page and the raster image gallery, loaded in the
	/// background (IsAsync). It keeps its layout under its own registry path.
	/// </summary>
	public class DXAsyncImagePickerForm : ImageEditorFormBase {
		public DXAsyncImagePickerForm() : base() { }
		public DXAsyncImagePickerForm(ImagePickerFormOptions options) : base(options) { }
		protected override string RegistryStorePath {
			get { return @"Software\Designer\DXImagePickerForm\"; }
		}
		protected override ImagePickerFormOptions CreateOptions() {
			return new DXImagePickerFormOptions(false);
		}
		public override bool IsAsync { get { return true; } }
		public override void LoadData() {
			DXImageGalleryStorage.Default.Load();
		}
		/// <summary>
		/// The gallery page is there only when raster images are edited.
		/// </summary>
		public override void DataLoaded() {
			if(DXImageGalleryPage != null)
				DXImageGalleryPage.DataLoad();
		}
	}
}
