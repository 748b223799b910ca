/*
 * Footer panel under the font icon gallery that holds the public colorSelector and resets it after
 * layout.
 */
using System.Windows.Forms;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public partial class FontIconsGalleryFooter : DevExpress.XtraEditors.XtraUserControl {
		public FontIconsGalleryFooter() {
			InitializeComponent();
			this.colorSelector.SetColor(string.Empty);
		}

	}

}
