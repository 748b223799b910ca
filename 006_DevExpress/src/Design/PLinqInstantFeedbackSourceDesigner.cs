/*
 * Designs the PLINQ instant-feedback source, whose element type is kept in DesignTimeElementType.
 */
using System;
using DevExpress.Data.PLinq.Helpers;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public class PLinqInstantFeedbackSourceDesigner : PLinqServerModeSourceDesigner {
		protected override string ElementTypePropertyName { get { return "DesignTimeElementType"; } }
		protected override string ElementTypePropertyDisplayName { get { return "Design Time Element Type"; } }
	}
}
