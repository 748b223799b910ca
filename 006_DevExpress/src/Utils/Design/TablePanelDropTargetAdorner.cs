/*
 * Draws the drop highlight when a control is dragged over a table panel. The adorner turns the
 * cell under the pointer into a drop target that holds the cell's bounds mapped to adorner
 * coordinates. It draws a 2-pixel dashed border in the panel's back color around that target. When
 * the target changes, the old target's area is invalidated.
 */
using DevExpress.Utils.Base;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Layout;
using System;
using System.Diagnostics;
using System.Drawing;
namespace DevExpress.Utils.Design {
	[DebuggerDisplay("TablePanelDropTarget(Bounds={Bounds})")]
	public sealed class TablePanelDropTarget : EquatableObject<TablePanelDropTarget> {
		readonly TablePanelCell gridCell;
		readonly Rectangle bounds;
		public TablePanelDropTarget(TablePanelCell gridCell, Rectangle bounds) {
			this.bounds = bounds;
			this.gridCell = gridCell;
		}
		/// <summary>
		/// Two targets are equal only when they refer to the same cell instance; their bounds are
		/// ignored.
		/// </summary>
		protected override bool EqualsTo(TablePanelDropTarget other) => Object.ReferenceEquals(gridCell, other.gridCell);
		public Rectangle Bounds => bounds;
	}
	public sealed class TablePanelDropTargetAdorner : XtraLayoutPanelAdornerBase<TablePanel, TablePanelCell, TablePanelDropTarget> {
		public TablePanelDropTargetAdorner(TablePanel control, IServiceProvider servProvider) : base(control, servProvider) {
		}
		protected override void Draw(Graphics graphics, TablePanelDropTarget target) {
			DXControlPaint.DrawDashedBorder(graphics, target.Bounds, Control.GetBackColor(), 2f);
		}
		protected override TablePanelDropTarget CreateDrawArgs(TablePanelCell cell) {
			var bounds = RectToAdornerRect(cell.Bounds);
			return new TablePanelDropTarget(cell, bounds);
		}
		/// <summary>
		/// Invalidates the previous target's bounds so its dashed border is erased.
		/// </summary>
		protected override void OnDrawArgsChanged(TablePanelDropTarget prevArgs) {
			Invalidate(prevArgs.Bounds);
		}
	}
}
