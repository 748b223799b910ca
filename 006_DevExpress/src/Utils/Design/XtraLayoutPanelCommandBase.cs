/*
 * Base for a named layout-panel command that reports whether it is Available and runs through
 * Execute. The constructor rejects a null panel, so LayoutPanel is never null for subclasses.
 */
using DevExpress.Utils.Layout;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelCommandBase {
		readonly XtraLayoutPanelBase layoutPanel;

		public abstract string Name { get; }
		public abstract bool Available { get; }
		public abstract void Execute();

		public XtraLayoutPanelCommandBase(XtraLayoutPanelBase layoutPanel) {
			Guard.ArgumentNotNull(layoutPanel, "layoutPanel");
			this.layoutPanel = layoutPanel;
		}
		protected XtraLayoutPanelBase LayoutPanel { get { return this.layoutPanel; } }		
	}
}
