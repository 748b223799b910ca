/*
 * Derives from AxHost only to reach its protected static GetIPictureDispFromPicture, exposing
 * image-to-OLE-picture conversion publicly.
 */
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    public class MenuItemPictureHelper : AxHost {
        public MenuItemPictureHelper() : base("") { }
        public static object ConvertImageToPicture(Image image) {
            return GetIPictureDispFromPicture(image);
        }
    }
}
