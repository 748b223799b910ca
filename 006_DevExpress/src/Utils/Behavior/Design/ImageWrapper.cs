/*
 * Provides an image holder edited with the image editor, and a collection-editor preview that
 * shows the item being edited or selected in a PictureEdit. Menu and focus are turned off on the
 * PictureEdit.
 */
using DevExpress.Utils.Behavior;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

namespace DevExpress.Utils.Behavior.Design {
	public class ImageWrapper {
		[Editor(typeof(Utils.Design.DXImageEditor), typeof(UITypeEditor))]
		public Image Image { get; set; }
	}
	public class ImageDXCollectionPreviewControl : Utils.Design.IDXCollectionEditorPreviewControl {
		DevExpress.XtraEditors.PictureEdit pictureEdit;
		public ImageDXCollectionPreviewControl() {
			this.pictureEdit = new DevExpress.XtraEditors.PictureEdit();
			this.pictureEdit.Properties.ShowMenu = false;
			this.pictureEdit.Properties.AllowFocused = false;
		}
		#region IDXCollectionEditorPreviewControl
		public Control Control {
			get { return this.pictureEdit; }
		}
		/// <summary>
		/// Collection-level changes are ignored. The preview refreshes only when an item changes or
		/// the selection moves.
		/// </summary>
		public void OnCollectionChanged(Utils.Design.Internal.CollectionChangedEventArgs args) {
		}
		public void OnCollectionChanging(Utils.Design.Internal.CollectionChangingEventArgs args) {
		}
		public void OnItemChanged(Utils.Design.Internal.PropertyItemChangedEventArgs args) {
			ImageWrapper wrapper = args.Item as ImageWrapper;
			// Items that are not an ImageWrapper clear the preview.
			this.pictureEdit.EditValue = wrapper == null ? null : wrapper.Image;
		}
		public void OnSelectedItemChanged(Utils.Design.Internal.SelectedItemChangedEventArgs args) {
			ImageWrapper wrapper = args.SelectedItem as ImageWrapper;
			this.pictureEdit.EditValue = wrapper == null ? null : wrapper.Image;
		}
		#endregion
	}
}
