/*
 * Bundles the designer's current selection into a drag set. The factory takes the primary
 * selection from an ISelectionService and, when it is a Control, pairs it with the controls
 * returned by GetSelectedControls. When the primary selection is not a Control, the factory
 * returns null, and callers read that as "no designer selection to drag".
 */
using System.Linq;
using System.Windows.Forms;

using DevExpress.Utils.Layout;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
	using System.ComponentModel.Design;

	public sealed class DragControlSet {
		readonly Control primaryDragControl;
		readonly Control[] controls;
		
		public DragControlSet(Control primaryDragControl, params Control[] controls) {
			this.primaryDragControl = primaryDragControl;
			this.controls = controls;
		}
		/// <summary>
		/// This is a linear search through the array using LINQ's Contains.
		/// </summary>
		public bool Contains(Control control) { return this.Controls.Contains(control); }
		public Control PrimaryDragControl { get { return this.primaryDragControl; } }
		public Control[] Controls { get { return this.controls; } }
	}

	internal static class DragControlSetFactory {
		public static DragControlSet Create(ISelectionService selectionService) {
			Guard.ArgumentNotNull(selectionService, "selectionService");
			Control primary = selectionService.PrimarySelection as Control;
			// A primary selection that is a non-visual component, or no selection at all, ends
			// here.
			if(primary == null)
				return null;

			var controls = selectionService.GetSelectedControls();
			return new DragControlSet(primary, controls);
		}
	}
}
