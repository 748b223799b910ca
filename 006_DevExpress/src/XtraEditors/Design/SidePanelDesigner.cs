/*
 * Parent-control designer for the side panel whose only change is turning on component smart tags.
 */
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using DevExpress.Utils.Paint;
using DevExpress.UtilsEditors.Drawing;
namespace DevExpress.XtraEditors.Design {
    public class SidePanelDesigner : DevExpress.Utils.Design.BaseParentControlDesigner {
        protected override bool CanUseComponentSmartTags { get { return true; } }
    }
}
