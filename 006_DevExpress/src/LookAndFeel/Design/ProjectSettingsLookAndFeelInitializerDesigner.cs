/*
 * Declares a component designer with no members of its own, so all of its design-time behavior
 * comes from BaseComponentDesigner.
 */
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Paint;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Design.Drawing;
namespace DevExpress.LookAndFeel.Design
{
    public class ProjectSettingsLookAndFeelInitializerDesigner : BaseComponentDesigner
    {
    }
}
