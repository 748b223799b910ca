/*
 * Designer for a container control that can be selected but not moved or resized.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;
namespace DevExpress.Utils.Design
{
	public class DirectXContainerDesigner : BaseParentControlDesigner
	{
        public override SelectionRules SelectionRules { get { return SelectionRules.Visible; } }
    }
}
