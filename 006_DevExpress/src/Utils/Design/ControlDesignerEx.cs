/*
 * Designer class that adds nothing to the base control designer.
 */
using System.Windows.Forms.Design;
using System.Windows.Forms;
namespace DevExpress.Utils.Design {
	public class ControlDesignerEx : BaseControlDesigner {
		public ControlDesignerEx() {
		}
	}
}
