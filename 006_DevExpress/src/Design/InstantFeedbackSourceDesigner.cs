/*
 * Sets up the smart-tag designer for the instant-feedback LINQ source. The shared base designer
 * reads and writes the element type through the component's DesignTimeElementType property and the
 * key expression through its KeyExpression property, and labels them accordingly.
 */
using System;
using DevExpress.Data.Linq;
using System.ComponentModel.Design;
using DevExpress.Data.Browsing.Design;
using System.Windows.Forms;
using System.Drawing.Design;

namespace DevExpress.Design {
	public class InstantFeedbackSourceDesigner : ServerModeSourceDesignerBase {
		/// <summary>
		/// The instant-feedback source keeps its element type in DesignTimeElementType rather than
		/// ElementType, so the action list reads and writes that property instead.
		/// </summary>
		protected override string ElementTypePropertyName { get { return "DesignTimeElementType"; } }
		protected override string KeyExpressionPropertyName { get { return "KeyExpression"; } }
		protected override string ElementTypePropertyDisplayName { get { return "Design Time Element Type"; } }
		protected override string KeyExpressionPropertyDisplayName { get { return "Key Expression"; } }
	}
}
