/*
 * Implements a capture-based mouse gesture for designer glyphs on a layout panel. A mouse down on
 * a TGlyph with an allowed button (left by default) selects the panel and records the glyph and
 * point. If the subclass's OnMouseDown accepts, this behavior is pushed as capture so that later
 * moves and the mouse up come here. Each move hands the previous and current point to the
 * subclass. Mouse up, or loss of capture, clears the state and pops the behavior. Every incoming
 * event is reported to OnPreviewEvent first, and designer services are resolved lazily and cached.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
using System.Drawing;
using System.ComponentModel.Design;

using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;
using DevExpress.Utils.ScaleUtils;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelBehaviorBase<TGlyph, TLayoutPanel> : System.Windows.Forms.Design.Behavior.Behavior
		where TGlyph : Glyph
		where TLayoutPanel : XtraLayoutPanelBase {

		readonly TLayoutPanel layoutPanel;
		readonly IServiceProvider servProvider;
		/// <summary>
		/// This flag is true only between an accepted mouse down and the matching mouse up or
		/// capture loss. Move, up and lose-capture handling all return early while it is false.
		/// </summary>
		bool isInitialized;
		/// <summary>
		/// This is the last mouse point seen during a gesture. It lets OnMouseMove receive both
		/// ends of each step.
		/// </summary>
		Point prevPoint;
		TGlyph designerGlyph;
		IDesignerHost host;
		ISelectionService selectionService;
		BehaviorService behaviorService;
		IComponentChangeService componentChangeService;

		protected XtraLayoutPanelBehaviorBase(TLayoutPanel layoutPanel, IServiceProvider servProvider) {
			this.layoutPanel = layoutPanel;
			this.servProvider = servProvider;
			this.isInitialized = false;
			this.designerGlyph = null;
			this.host = null;
			this.behaviorService = null;
			this.selectionService = null;
			this.prevPoint = Point.Empty;
			this.componentChangeService = null;
		}

		public sealed override bool OnMouseDown(Glyph glyph, MouseButtons button, Point point) {
			OnPreviewEvent(glyph, PreviewEventKind.MouseDown);
			if(AllowMouseButton(button) && glyph is TGlyph) {
				// The panel replaces any existing selection before the subclass sees the press, so
				// a gesture on a glyph always leaves the panel selected.
				this.SelectionService?.SetSelectedComponent(LayoutPanel, SelectionTypes.Replace | SelectionTypes.Click);
				this.designerGlyph = (TGlyph)glyph;
				this.prevPoint = point;
				// The subclass's answer is stored in the flag. Capture is pushed only when it is
				// true, and the same value tells the BehaviorService whether the event was
				// handled.
				if(this.isInitialized = OnMouseDown(point, button)) {
					BehaviorService.PushCaptureBehavior(this);
				}
				return this.isInitialized;
			}
			return false;
		}
		public sealed override bool OnMouseUp(Glyph glyph, MouseButtons button) {
			OnPreviewEvent(glyph, PreviewEventKind.MouseUp);
			if(!this.isInitialized) return false;
			// The flag is cleared before the subclass runs and before the pop, so a later
			// OnLoseCapture for the same gesture returns early instead of ending it twice.
			this.isInitialized = false;
			var result = OnMouseUp(button);
			this.prevPoint = Point.Empty;
			BehaviorService.PopBehavior(this);
			return result;
		}
		public sealed override void OnLoseCapture(Glyph glyph, EventArgs e) {
			OnPreviewEvent(glyph, PreviewEventKind.LoseCapture);
			if(!this.isInitialized) return;
			this.prevPoint = Point.Empty;
			this.isInitialized = false;
			OnLoseCapture();
			BehaviorService.PopBehavior(this);
		}
		public sealed override bool OnMouseMove(Glyph glyph, MouseButtons button, Point point) {
			OnPreviewEvent(glyph, PreviewEventKind.MouseMove);
			if(!isInitialized) {
				return false;
			}
			// For example, with a previous point of (10,10) and a new point of (14,12), the
			// subclass receives both points and can derive a step of (4,2). The new point then
			// becomes the previous one.
			var result = OnMouseMove(this.prevPoint, point);
			this.prevPoint = point;
			return result;
		}
		public sealed override bool OnMouseEnter(Glyph glyph) {
			OnPreviewEvent(glyph, PreviewEventKind.MouseEnter);
			OnMouseEnter();
			// Enter and leave are passed to the subclass whether or not a gesture is active. The
			// base result is returned unchanged.
			return base.OnMouseEnter(glyph);
		}
		public sealed override bool OnMouseLeave(Glyph glyph) {
			OnPreviewEvent(glyph, PreviewEventKind.MouseLeave);
			OnMouseLeave();
			return base.OnMouseLeave(glyph);
		}
		public void Invalidate(Rectangle bounds) {
			this.BehaviorService?.Invalidate(bounds);
		}
		/// <summary>
		/// The value is divided by the horizontal scale factor. For example, 150 device units at a
		/// factor of 1.5 become 100 logical units; the next method multiplies to go the other way.
		/// </summary>
		protected float DeviceValueToLogicalValue(float deviceValue) { return deviceValue / ScaleFactor.Width; }
		protected float LogicalValueToDeviceValue(float logicalValue) { return logicalValue * ScaleFactor.Width; }

		protected abstract bool OnMouseDown(Point point, MouseButtons button);
		protected abstract bool OnMouseUp(MouseButtons button);

		protected virtual void OnLoseCapture() { }
		protected virtual void OnMouseEnter() { }
		protected virtual void OnMouseLeave() { }
		protected virtual bool OnMouseMove(Point prevPoint, Point point) { return false; }
		protected virtual void OnPreviewEvent(Glyph glyph, PreviewEventKind kind) { }
		/// <summary>
		/// Only the left button starts a gesture unless a subclass overrides this.
		/// </summary>
		protected virtual bool AllowMouseButton(MouseButtons button) { return button == MouseButtons.Left; }

		protected IDesignerHost Host { get { return this.host ?? (this.host = servProvider.GetService<IDesignerHost>()); } }
		protected ISelectionService SelectionService { get { return this.selectionService ?? (this.selectionService = servProvider.GetService<ISelectionService>()); } }
		/// <summary>
		/// This is private, unlike the other service accessors. Invalidate uses ?. because the
		/// service lookup can yield null.
		/// </summary>
		BehaviorService BehaviorService { get { return this.behaviorService ?? (this.behaviorService = servProvider.GetService<BehaviorService>()); } }
		protected IComponentChangeService ComponentChangeService { get { return this.componentChangeService ?? (this.componentChangeService = servProvider.GetService<IComponentChangeService>()); } }
		protected IServiceProvider ServProvider { get { return this.servProvider; } }
		/// <summary>
		/// This is the live cursor position converted to panel client coordinates, not the point
		/// carried by the current event.
		/// </summary>
		protected Point MousePosition { get { return LayoutPanel.PointToClient(Control.MousePosition); } }
		protected TGlyph DesignerGlyph { get { return this.designerGlyph; } }
		protected TLayoutPanel LayoutPanel { get { return this.layoutPanel; } }

		protected enum PreviewEventKind {
			MouseDown,
			MouseUp,
			MouseMove,
			LoseCapture,
			MouseEnter,
			MouseLeave
		}
	}
}
