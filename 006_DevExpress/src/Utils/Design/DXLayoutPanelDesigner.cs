/*
 * Design-time support for a stack panel. The designer shadows LayoutDirection so the adorner area
 * is repainted when it changes. It also drops padding snap lines and adds a smart-tag entry for
 * the direction. Dropping controls is handled by a drag controller. On drag enter it takes a
 * layout snapshot, on drag over it turns the pointer into an insert index and an I-bar, and on
 * drop it puts the controls at that index. An insertPosition of -1 means no position, and every
 * drag path resets it to that value.
 */
namespace DevExpress.Utils.Design {
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Collections.Generic;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;
	using System.Windows.Forms.Design.Behavior;
	using DevExpress.Utils.Layout;

	public class StackPanelDesigner : XtraLayoutPanelDesignerBase {
		public StackPanelDesigner() { }
		/// <summary>
		/// The LayoutDirection descriptor is rebuilt on the designer type, with no added
		/// attributes, so the property grid reads and writes the designer's private LayoutDirection
		/// below. A missing descriptor is left alone.
		/// </summary>
		protected override void PreFilterProperties(IDictionary storage) {
			base.PreFilterProperties(storage);
			string[] propertiesToRestrict = new string[] { "LayoutDirection" };
			Attribute[] newAttributes = new Attribute[] { };
			for(int i = 0; i < propertiesToRestrict.Length; i++) {
				PropertyDescriptor prop = (PropertyDescriptor)storage[propertiesToRestrict[i]];
				if(prop != null)
					storage[propertiesToRestrict[i]] = TypeDescriptor.CreateProperty(typeof(StackPanelDesigner), prop, newAttributes);
			}
		}
		public override IList SnapLines {
			get {
				ArrayList snapLines = (ArrayList)base.SnapLines;
				// The loop walks backwards so that RemoveAt does not shift entries not yet
				// checked.
				for(int i = snapLines.Count - 1; i >= 0; i--) {
					var snapline = (SnapLine)snapLines[i];
					if(snapline.Filter != null && snapline.Filter.Contains("Padding"))
						snapLines.RemoveAt(i);
				}
				return snapLines;
			}
		}
		/// <summary>
		/// Both are off because the drag controller itself places dropped controls by index.
		/// </summary>
		protected override bool AllowGenericDragBox { get { return false; } }
		protected override bool AllowSetChildIndexOnDrop { get { return false; } }

		StackPanelLayoutDirection LayoutDirection {
			get { return LayoutPanel.LayoutDirection; }
			set {
				// Only a real change does anything. The panel's area in the adorner window is
				// invalidated first, so glyphs drawn for the old direction are repainted.
				if(LayoutPanel.LayoutDirection != value) {
					BehaviorService.Invalidate(BehaviorService.ControlRectInAdornerWindow(LayoutPanel));
					LayoutPanel.LayoutDirection = value;
				}
			}
		}
		/// <summary>
		/// No glyphs are added for the stack panel.
		/// </summary>
		protected override void InitializeGlyphs(System.Windows.Forms.Design.Behavior.GlyphCollection glyphCollection) { }
		protected override XtraLayoutPanelActionListBase CreateActionList() { return new StackPanelActionList(this); }
		protected override XtraLayoutPanelDragControllerBase CreateDragController() { return new StackPanelDragController(LayoutPanel, ServProvider); }
		public new StackPanel LayoutPanel { get { return (StackPanel)base.LayoutPanel; } }
	}
	public class StackPanelActionList : XtraLayoutPanelActionListBase {
		public StackPanelActionList(StackPanelDesigner designer) : base(designer) { }
		public StackPanelLayoutDirection LayoutDirection {
			// While no panel is attached, the getter returns the enum default.
			get { return Panel == null ? default(StackPanelLayoutDirection) : Panel.LayoutDirection ; }
			set { SetPropertyValue("LayoutDirection", value); }
		}
		/// <summary>
		/// A single header and the direction property, both in the "Layout" category.
		/// </summary>
		protected override void FillSortedActionItems(DesignerActionItemCollection collection) {
			collection.Add(new DesignerActionHeaderItem("Layout", "Layout"));
			collection.Add(new DesignerActionPropertyItem("LayoutDirection", "LayoutDirection", "Layout"));
		}
		protected new StackPanel Panel { get { return (StackPanel)base.Panel; } }
	}
	public sealed class StackPanelIBarAdorner : XtraLayoutPanelIBarAdorner<StackPanel> {
		public StackPanelIBarAdorner(StackPanel control, IServiceProvider servProvider) : base(control, servProvider) { }
		protected override void Draw(Graphics graphics, XtraLayoutPanelIBar barObj) {
			const int gdiPlusDrawRectPadding = 2;
			if(Control.IsHorizontalLayout())
				graphics.DrawVertIBar(barObj, gdiPlusDrawRectPadding);//always inverted for horizontal layout
			else
				graphics.DrawHorzIBar(barObj, gdiPlusDrawRectPadding);
		}
	}
	public sealed class StackPanelDragController : XtraLayoutPanelDragControllerBase {
		/// <summary>
		/// Layout snapshot taken on drag enter and cleared on drag leave. Drag-over does nothing
		/// while it is null.
		/// </summary>
		StackPanelLayout layout;
		/// <summary>
		/// Child index where dropped controls go. -1 means none has been found.
		/// </summary>
		int insertPosition;
		readonly StackPanelIBarAdorner adorner;
		public StackPanelDragController(StackPanel layoutPanel, IServiceProvider servProvider) : base(layoutPanel, servProvider) {
			layout = null;
			insertPosition = -1;
			adorner = new StackPanelIBarAdorner(LayoutPanel, ServProvider);
		}
		void CalculateLayout() { this.layout = LayoutPanel.CalculateLayout(); }
		protected override void OnDragEnterCore(DragEventArgs de) {
			insertPosition = -1;
			CalculateLayout();
		}
		protected override void OnDragLeaveCore() {
			insertPosition = -1;
			layout = null;
			adorner.Invalidate();
		}
		/// <summary>
		/// The insert index comes from the whole layout, but the I-bar is drawn only when the
		/// pointer is over an item.
		/// </summary>
		protected override void OnDragOverCore(Point point) {
			if(layout == null) return;
			insertPosition = layout.CalculateDragInsertPosition(point);
			StackPanelLayoutItem item = layout.GetItemByPoint(point);
			if(item != null)
				adorner.Draw(CalculateAdornerLine(item, point));
		}
		protected override void OnAfterDragDrop() {
			insertPosition = -1;
		}
		/// <summary>
		/// Each control in a drop takes the next index, which keeps their order. Starting at 2,
		/// three controls get 2, 3 and 4. Controls are locked after the first one and unlocked in
		/// OnAfterDragDropDefault.
		/// </summary>
		protected override void InitializeDefaultDragDropControl(Control control) {
			if (insertPosition == -1) return;
			LayoutPanel.SetChildIndex(control, insertPosition++, ServProvider);
			if(!ILayoutPanel.ControlsLocked)
				ILayoutPanel.LockControls();
		}
		protected override void OnAfterDragDropDefault() {
			if(ILayoutPanel.ControlsLocked)
				ILayoutPanel.UnlockControls();
		}
		protected override void DoDragDrop(Control[] controls) {
			// With no computed position, the controls are appended after the last child.
			LayoutPanel.InsertControls(controls, insertPosition == -1 ? LayoutPanel.Controls.Count : insertPosition, ServProvider);
			insertPosition = -1;
		}
		/// <summary>
		/// The line runs through the item's margin bounds and is turned to match the layout axis.
		/// </summary>
		AdornerLine CalculateAdornerLine(StackPanelLayoutItem item, Point mousePosition) {
			if(LayoutPanel.IsHorizontalLayout())
				return AdornerLineHelper.CreateVertAdornerLine(item.MarginBounds, mousePosition);
			return AdornerLineHelper.CreateHorzAdornerLine(item.MarginBounds, mousePosition);
		}
		public new StackPanel LayoutPanel { get { return (StackPanel)base.LayoutPanel; } }
	}
}
