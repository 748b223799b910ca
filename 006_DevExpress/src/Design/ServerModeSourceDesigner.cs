/*
 * Sets up the smart-tag designer for the LINQ server-mode source. The shared base reads and writes
 * its ElementType and KeyExpression properties and labels them "Element Type" and "Key
 * Expression".
 */
using System;
using System.ComponentModel.Design;
using DevExpress.Data.Browsing.Design;
using DevExpress.Data.Linq;
using System.Windows.Forms;
using System.Drawing.Design;

namespace DevExpress.Design {
	public class ServerModeSourceDesigner : ServerModeSourceDesignerBase {
		protected override string ElementTypePropertyName { get { return "ElementType"; } }
		protected override string KeyExpressionPropertyName { get { return "KeyExpression"; } }
		protected override string ElementTypePropertyDisplayName { get { return "Element Type"; } }
		protected override string KeyExpressionPropertyDisplayName { get { return "Key Expression"; } }
	}
}
