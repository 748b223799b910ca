/*
 * Label control used for headers: it returns HeaderLabelControlViewInfo as its view info, which
 * supplies HeaderLabelControlObjectPainter to draw a skinned caption background behind the text.
 */
using System.Windows.Forms;
using System.ComponentModel.Design;
using DevExpress.Utils;
using DevExpress.Utils.Paint;
using DevExpress.XtraBars;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Drawing;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
    class HeaderLabelControl : LabelControl {
        protected override BaseStyleControlViewInfo CreateViewInfo() {
            return new HeaderLabelControlViewInfo(this);
        }
    }
}
