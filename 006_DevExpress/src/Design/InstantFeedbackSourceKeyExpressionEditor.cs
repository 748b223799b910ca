/*
 * Key-expression drop-down that finds the element type through DesignTimeElementType.
 */
using DevExpress.Data.Linq;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public class InstantFeedbackSourceKeyExpressionEditor : KeyExpressionEditorBase {
		protected override string ElementTypePropertyName { get { return "DesignTimeElementType"; } }
	}
}
