/*
 * Lets the designer drag a grid line to resize the two rows or columns on either side of it. On
 * mouse down the behavior asks the collection for the resizable pair around the glyph's entity. It
 * then opens a designer transaction and raises a changing notification. Each mouse move adjusts
 * the pair by the pointer delta on the resizing axis. Mouse up raises the changed notification and
 * commits, while losing capture raises it and cancels. The row and column subclasses only choose
 * the axis and how a pixel size is read from the computed layout.
 */
using DevExpress.Utils.Layout;
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
namespace DevExpress.Utils.Design {
	public abstract class TablePanelResizeGlyphBase : XtraLayoutPanelGlyphBase {
		readonly TablePanelEntity entity;
		protected TablePanelResizeGlyphBase(TablePanelEntity entity, Rectangle bounds, Cursor cursor, TablePanelResizeBehaviorBase behavior) : base(bounds, behavior, cursor) {
			this.entity = entity;
		}
		public TablePanelEntity Entity => entity;
	}
	public sealed class TablePanelRowsResizeGlyph : TablePanelResizeGlyphBase {
		public TablePanelRowsResizeGlyph(TablePanelRow row, Rectangle bounds, TablePanelResizeBehaviorBase behavior) : base(row, bounds, Cursors.HSplit, behavior) {
		}
	}
	public sealed class TablePanelColumnsResizeGlyph : TablePanelResizeGlyphBase {
		public TablePanelColumnsResizeGlyph(TablePanelColumn column, Rectangle bounds, TablePanelResizeBehaviorBase behavior) : base(column, bounds, Cursors.VSplit, behavior) {
		}
	}
	public abstract class TablePanelResizeBehaviorBase : XtraLayoutPanelBehaviorBase<TablePanelResizeGlyphBase, TablePanel> {
		protected TablePanelResizeBehaviorBase(TablePanel layoutPanel, IServiceProvider servProvider, PropertyDescriptor collectionProperty) : base(layoutPanel, servProvider) {
			Guard.ArgumentNotNull(collectionProperty, nameof(collectionProperty));
			this.collectionProperty = collectionProperty;
			this.dragEntries = null;
			this.resizeTransaction = null;
			this.collection = collectionProperty.GetValue<IList>(layoutPanel);
		}
		/// <summary>
		/// Smallest pixel size, in device pixels, that a drag may leave for either entity.
		/// </summary>
		const int MinEntitySize = 8;
		protected abstract float CalculateEntityPixelSize(TablePanelLayout layout, int index);
		protected abstract bool IsHorizontalResizing { get; }
		protected sealed override bool OnMouseDown(Point point, MouseButtons button) {
			var resizableEntries = collection.GetResizableEntries(DesignerGlyph.Entity);
			// Without a resizable pair the press is refused and no transaction is opened.
			if(resizableEntries == null) return false;
			dragEntries = resizableEntries;
			return StartResizing(resizableEntries);
		}
		protected sealed override bool OnMouseMove(Point prevPoint, Point point) {
			// Only the resizing axis counts: a column drag from x=100 to x=103 gives a delta of 3,
			// and zero deltas are skipped.
			var deltaValue = IsHorizontalResizing ? (point.X - prevPoint.X) : (point.Y - prevPoint.Y);
			if(deltaValue != 0) ResizeDragEntries(deltaValue);
			return true;
		}
		protected sealed override bool OnMouseUp(MouseButtons button) {
			ComponentChangeService?.OnComponentChanged(LayoutPanel, collectionProperty, null, null);
			resizeTransaction?.Commit();
			DisposeHelper.Dispose(ref resizeTransaction);
			return false;
		}
		protected sealed override void OnLoseCapture() {
			ComponentChangeService?.OnComponentChanged(LayoutPanel, collectionProperty, null, null);
			resizeTransaction?.Cancel();
			DisposeHelper.Dispose(ref resizeTransaction);
		}
		bool StartResizing(TablePanelResizableEntries dragEntries) {
			resizeTransaction = Host.CreateDesignerTransaction();
			try {
				// If the change is refused with CheckoutException.Canceled, the new transaction is
				// canceled before the exception is rethrown.
				ComponentChangeService?.OnComponentChanging(LayoutPanel, collectionProperty);
			}
			catch(CheckoutException ex) {
				if(CheckoutException.Canceled.Equals(ex)) {
					if(resizeTransaction != null && !resizeTransaction.Canceled)
						resizeTransaction.Cancel();
				}
				throw;
			}
			return true;
		}
		void ResizeDragEntries(float physicalDeltaValue) {
			var tableLayout = LayoutPanel.CalculateLayout();
			// Both new pixel sizes are checked before anything changes. With a delta of 3, the
			// left or upper entity grows by 3 and the right or lower one shrinks by 3. The move is
			// dropped if either result would be under 8.
			var rPixelSize = CalculateEntityPixelSize(tableLayout, dragEntries.IndexR) - physicalDeltaValue;
			var lPixelSize = CalculateEntityPixelSize(tableLayout, dragEntries.IndexL) + physicalDeltaValue;
			if(lPixelSize < MinEntitySize || rPixelSize < MinEntitySize) return;
			// Absolute values are kept in logical units, so the device delta is converted before
			// it is applied.
			var deltaValue = DeviceValueToLogicalValue(physicalDeltaValue);
			LayoutPanel.SuspendLayout();
			try {
				// With two absolute entities, the left one gains the delta and the right one loses
				// it. When the last entry is affected, only the left one changes.
				if(dragEntries.BothOfAbsoluteStyle) {
					if(!dragEntries.IsLastEntryAffected)
						dragEntries.EntiryR.Value -= deltaValue;
					dragEntries.EntiryL.Value += deltaValue;
					return;
				}
				// With two relative entities, the pixel delta is converted with units-per-pixel on
				// the resizing axis and moved from the right entity to the left one. Each value is
				// rounded to 2 decimals. For example, 0.5 units per pixel and a delta of 3 take
				// 50/50 to 51.5/48.5.
				if(dragEntries.BothOfRelativeStyle) {
					var unitsPerPixel = tableLayout.Grid.CalculateRelativeUnitsPerPixel();
					var relativeDeltaValue = physicalDeltaValue * (IsHorizontalResizing ? unitsPerPixel.Width : unitsPerPixel.Height);
					dragEntries.EntiryL.Value = MathHelper.Round(dragEntries.EntiryL.Value + relativeDeltaValue, 2);
					dragEntries.EntiryR.Value = MathHelper.Round(dragEntries.EntiryR.Value - relativeDeltaValue, 2);
					return;
				}
				// With mixed styles, only the absolute entity changes. It grows by the delta when
				// it is on the left and shrinks by it when it is on the right.
				var entityOfAbsoluteStyle = dragEntries.GetEntityOfAbsoluteStyle();
				entityOfAbsoluteStyle.Value += deltaValue * (dragEntries.EntiryL.IsAbsoluteStyle() ? 1 : -1);
			}
			finally {
				// Runs on the early returns too, so layout is always resumed and the new sizes are
				// applied.
				LayoutPanel.ResumeLayout(true);
			}
		}
		readonly PropertyDescriptor collectionProperty;
		readonly IList collection;
		DesignerTransaction resizeTransaction;
		TablePanelResizableEntries dragEntries;
	}
	public class TablePanelRowResizeBehavior : TablePanelResizeBehaviorBase {
		public TablePanelRowResizeBehavior(TablePanel layoutPanel, IServiceProvider servProvider) : base(layoutPanel, servProvider, layoutPanel.GetPropertyDescriptor("Rows")) {
		}
		protected override bool IsHorizontalResizing => false;
		/// <summary>
		/// Row heights are read from the grid's first column, and column widths from its first row.
		/// </summary>
		protected override float CalculateEntityPixelSize(TablePanelLayout layout, int index) => layout.Grid[index, 0].Bounds.Height;
	}
	public class TablePanelColumnResizeBehavior : TablePanelResizeBehaviorBase {
		public TablePanelColumnResizeBehavior(TablePanel layoutPanel, IServiceProvider servProvider) : base(layoutPanel, servProvider, layoutPanel.GetPropertyDescriptor("Columns")) {
		}
		protected override bool IsHorizontalResizing => true;
		protected override float CalculateEntityPixelSize(TablePanelLayout layout, int index) => layout.Grid[0, index].Bounds.Width;
	}
}
