/*
 * Label painter that replaces the plain background with the ribbon skin's popup gallery group
 * caption element. The element is taken from the label's active look-and-feel and stretched over
 * the label bounds, while text drawing stays with the base painter.
 */
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.ViewInfo;

namespace DevExpress.Utils.Design {
    class HeaderLabelControlObjectPainter : LabelControlObjectPainter {
        protected override void DrawBackground(LabelInfoArgs le) {
            SkinElementInfo info = new SkinElementInfo(RibbonSkins.GetSkin(le.ViewInfo.LookAndFeel.ActiveLookAndFeel)[RibbonSkins.SkinPopupGalleryGroupCaption], le.Bounds);
            ObjectPainter.DrawObject(le.Cache, SkinElementPainter.Default, info);
        }
    }
}
