/*
 * Component designer for the style controller with no members of its own; all of its behavior
 * comes from BaseComponentDesigner.
 */
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using DevExpress.Utils.Design;
using DevExpress.Data;
using DevExpress.Utils.Paint;
using DevExpress.UtilsEditors.Drawing;
namespace DevExpress.XtraEditors.Design {
    public class StyleControllerDesigner : BaseComponentDesigner {
    }
}
