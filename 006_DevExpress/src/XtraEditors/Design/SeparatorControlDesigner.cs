/*
 * Designer for the separator control that turns on smart tags. When the control sizes itself, the
 * designer removes the resize handles on its thickness axis: top and bottom for a horizontal line,
 * left and right for any other orientation.
 */
using DevExpress.Utils;
using DevExpress.Utils.Design;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
namespace DevExpress.XtraEditors.Design {
    public class SeparatorControlDesigner : BaseControlDesigner {
        protected override bool CanUseComponentSmartTags { get { return true; } }
        protected virtual XtraEditors.SeparatorControl Control { get { return base.Control as XtraEditors.SeparatorControl; } }
        public override SelectionRules SelectionRules {
            get {
                // Without auto-size, the base selection rules are used unchanged.
                if(!Control.AutoSizeMode)
                    return base.SelectionRules;
                if(Control.LineOrientation == XtraEditors.LineOrientation.Horizontal) {
                    return base.SelectionRules & ~SelectionRules.TopSizeable & ~SelectionRules.BottomSizeable;
                }
                return base.SelectionRules & ~SelectionRules.LeftSizeable & ~SelectionRules.RightSizeable;
            }
        } 
    }
}
