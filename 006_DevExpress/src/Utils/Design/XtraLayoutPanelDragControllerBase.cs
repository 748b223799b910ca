/*
 * Drives design-time drag and drop onto a layout panel. On drag enter, it captures the designer
 * selection as a DragControlSet when the data comes from the behavior service. Drag over forwards
 * the cursor only when it has moved and sets the drop effect every time. On drop, a primary
 * control that is already in this panel is placed by the subclass inside
 * TransactionController.Run, copied first when Ctrl is held, and the first dropped control is then
 * selected. Any other drop uses the designer's default drop while a ControlAdded hook initializes
 * each new control. Drag leave discards the captured set.
 */
using System;
using System.Drawing;
using System.ComponentModel.Design;
using System.Linq;
using System.Windows.Forms;

using DevExpress.Utils.Layout;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelDragControllerBase {
		readonly XtraLayoutPanelBase layoutPanel;
		readonly IServiceProvider servProvider;

		IDesignerHost host;
		ISelectionService selectionService;
		IComponentChangeService componentChangeService;
		Point prevMousePosition;
		DragControlSet dragControls;
		DesignerTransactionController transactionController;

		protected XtraLayoutPanelDragControllerBase(XtraLayoutPanelBase layoutPanel, IServiceProvider servProvider) {
			this.layoutPanel = layoutPanel;
			this.servProvider = servProvider;
			this.host = null;
			this.selectionService = null;
			this.componentChangeService = null;
			this.prevMousePosition = Point.Empty;
			this.dragControls = null;
			this.transactionController = null;
		}
		public void OnDragEnter(DragEventArgs de) {
			// The reset makes the first DragOver of a new drag report its position, unless that
			// position is exactly (0,0).
			this.prevMousePosition = Point.Empty;
			this.dragControls = CatchDragControls(de);
			OnDragEnterCore(de);
		}
		public void OnDragLeave() {
			this.dragControls = null;
			OnDragLeaveCore();
		}
		public void OnDragOver(DragEventArgs de) {
			// This uses the live cursor in client coordinates rather than the event's screen X and
			// Y.
			Point point = LayoutPanel.PointToClient(Control.MousePosition);
			if(point != this.prevMousePosition) {
				OnDragOverCore(point);
			}
			// The effect is set on every DragOver, even when the cursor has not moved.
			de.Effect = GiveDragDropEffect(de);
			this.prevMousePosition = point;
		}
		public void OnDragDrop(DragEventArgs de, Action<DragEventArgs> defaultDragDrop, Action<DragEventArgs> defaultDragComplete) {
			// The default path covers two cases: there is no captured selection, or the primary
			// control comes from outside this panel. Only a drag that rearranges controls already
			// in the panel takes the custom path.
			if(dragControls == null || !this.LayoutPanel.Controls.Contains(dragControls.PrimaryDragControl)) {
				try {
					DoDragDropDefault(de, defaultDragDrop);
				}
				finally {
					// The finally block makes OnAfterDragDropDefault run even when the default
					// drop throws.
					OnAfterDragDropDefault();
				}
			} else {
				this.TransactionController.Run(() => {
					DoDragDrop(de, this.dragControls);
					defaultDragComplete.Invoke(de);
				});
			}
			// This runs after either path, and also after a custom drop that CanDragDrop refused.
			OnAfterDragDrop();
		}
		
		void DoDragDropDefault(DragEventArgs de, Action<DragEventArgs> defaultDragDrop) {
			// The handler is attached only for the duration of the default drop, so it initializes
			// just the controls that this drop adds.
			ControlEventHandler onControlAdded = (s, e) => { InitializeDefaultDragDropControl(e.Control); };
			this.LayoutPanel.ControlAdded += onControlAdded;
			try {
				defaultDragDrop(de);
			}
			finally {
				this.LayoutPanel.ControlAdded -= onControlAdded;
			}
		}
		DragControlSet CatchDragControls(DragEventArgs de) {
			// Drags that are not behavior data objects, or a missing selection service, give null,
			// which sends the drop down the default path.
			if(de.IsBehaviorDataObject() && SelectionService != null) {
				return DragControlSetFactory.Create(SelectionService);
			}
			return null;
		}
		DragDropEffects GiveDragDropEffect(DragEventArgs de) {			
			return CanDragDrop() ? de.Effect : DragDropEffects.None;
		}
		void DoDragDrop(DragEventArgs de, DragControlSet dragControlSet) {			
			// When drop is refused, nothing moves, but the caller still invokes
			// defaultDragComplete and OnAfterDragDrop.
			if(!CanDragDrop()) return;
			Control[] dragObjects = GetDragControls(dragControlSet);
			if(de.IsControlPressed()) {
				// With Ctrl held, copies made by the helper replace the originals, and it is the
				// copies that get placed and selected.
				dragObjects = XtraLayoutPanelDragHelper.CopyDragObjects(dragObjects, ServProvider);
			}
			// A null or empty result stops here, before placement and selection.
			if(dragObjects == null || dragObjects.Length == 0) return;
			DoDragDrop(dragObjects);
			// Only the first dropped control becomes the new selection, replacing the old one.
			this.SelectionService?.SetSelectedComponent(dragObjects.First(), SelectionTypes.Replace | SelectionTypes.Click);
		}

		protected abstract void OnDragEnterCore(DragEventArgs de);
		protected abstract void OnDragLeaveCore();
		protected abstract void OnDragOverCore(Point mousePosition);
		protected abstract void DoDragDrop(Control[] dropControls);
		protected abstract void OnAfterDragDrop();
		protected abstract void InitializeDefaultDragDropControl(Control control);

		protected virtual void OnAfterDragDropDefault() { }
		protected virtual bool CanDragDrop() { return true; }
		/// <summary>
		/// By default, the whole selection is dragged; subclasses may narrow it.
		/// </summary>
		protected virtual Control[] GetDragControls(DragControlSet dragControlSet) { return dragControlSet.Controls; }

		protected IDesignerHost Host { get { return this.host ?? (this.host = servProvider.GetService<IDesignerHost>()); } }
		protected ISelectionService SelectionService { get { return this.selectionService ?? (this.selectionService = servProvider.GetService<ISelectionService>()); } }
		protected IComponentChangeService ComponentChangeService { get { return this.componentChangeService ?? (this.componentChangeService = servProvider.GetService<IComponentChangeService>()); } }
		protected DesignerTransactionController TransactionController { get { return this.transactionController ?? (this.transactionController = new DesignerTransactionController(this.Host)); } }
		protected IServiceProvider ServProvider { get { return this.servProvider; } }
		protected IXtraLayoutPanel ILayoutPanel { get { return this.layoutPanel; } }
		protected XtraLayoutPanelBase LayoutPanel { get { return this.layoutPanel; } }
	}
}
