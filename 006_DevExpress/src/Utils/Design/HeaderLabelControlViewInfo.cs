/*
 * View info for HeaderLabelControl whose only change is the label painter: GetLabelPainter returns
 * HeaderLabelControlObjectPainter so the skinned caption background is drawn.
 */
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Resources;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors;
using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.Utils;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.Utils.Paint;
using System.Windows.Markup;
using DevExpress.XtraEditors.Drawing;

namespace DevExpress.Utils.Design {
    class HeaderLabelControlViewInfo : LabelControlViewInfo {
        public HeaderLabelControlViewInfo(BaseStyleControl owner) : base(owner) {
        }
        /// <summary>
        /// A new painter instance is returned on each call.
        /// </summary>
        protected override LabelControlObjectPainter GetLabelPainter() {
            return new HeaderLabelControlObjectPainter();
        }
    }
}
