/*
 * Key-expression drop-down that finds the element type through ElementType.
 */
using DevExpress.Data.Linq;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public class ServerModeSourceKeyExpressionEditor : KeyExpressionEditorBase {
		protected override string ElementTypePropertyName { get { return "ElementType"; } }
	}
}
