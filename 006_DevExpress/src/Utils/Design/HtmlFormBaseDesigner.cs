/*
 * Form designer that adds nothing to DirectXFormDesigner's behavior.
 */
using System.Drawing.Design;
namespace DevExpress.Utils.Design {
    public class HtmlFormBaseDesigner : DirectXFormDesigner
    {
    }
}
