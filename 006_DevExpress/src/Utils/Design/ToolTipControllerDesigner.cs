/*
 * Declares ToolTipControllerDesigner with no members, so it behaves exactly like
 * BaseComponentDesigner.
 */
using System.ComponentModel.Design;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	class ToolTipControllerDesigner : BaseComponentDesigner {		
	}
}
