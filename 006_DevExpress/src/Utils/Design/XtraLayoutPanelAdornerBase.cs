/*
 * Draws short-lived feedback onto the designer's adorner window for one control. Draw turns the
 * caller's input into a draw-args object through CreateDrawArgs. When those args differ from the
 * ones drawn last time, the subclass gets a chance in OnDrawArgsChanged to invalidate the old
 * image before the new args are painted with the adorner window's Graphics. The BehaviorService is
 * resolved from the service provider on first use and then cached. Control points are mapped to
 * adorner points by going through screen coordinates.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
using System.Drawing;

using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelAdornerBase<TControl, T, TDrawArgs> 
		where TControl : Control 
		where TDrawArgs : class {
		readonly TControl control;
		readonly IServiceProvider servProvider;
		BehaviorService behaviorService;
		/// <summary>
		/// This holds the args from the previous Draw. It is null until the first call, so the
		/// first Draw never raises OnDrawArgsChanged.
		/// </summary>
		TDrawArgs prevArgs; 
		
		public XtraLayoutPanelAdornerBase(TControl control, IServiceProvider servProvider) {
			this.control = control;
			this.behaviorService = null;
			this.prevArgs = null;
			this.servProvider = servProvider;
		}
		public void Draw(T args) {
			TDrawArgs drawArgs = CreateDrawArgs(args);			
			// Equal args skip the invalidation step but are still painted again below.
			if(prevArgs != null && !drawArgs.Equals(this.prevArgs)) {
				OnDrawArgsChanged(this.prevArgs);
			}			
			using(Graphics graphics = CreateGraphics()) {
				Draw(graphics, drawArgs);
			}
			// The args are stored only after painting, so the next call compares against what was
			// actually drawn.
			this.prevArgs = drawArgs;
		}
		public void Invalidate() {
			BehaviorService.Invalidate();
		}
		public void Invalidate(Rectangle rect) {
			BehaviorService.Invalidate(rect.WithInflate(4, 4));
		}
		Graphics CreateGraphics() {
			return BehaviorService.AdornerWindowGraphics;
		}
		protected Point PointToAdornerPoint(Point point) {
			point = Control.PointToScreen(point);
			// The point is first moved to screen space, then shifted by the inverse of the adorner
			// window's screen offset, which gives its position inside the adorner window.
			return point.WithOffset(this.BehaviorService.AdornerWindowToScreen().Invert());
		}
		protected Rectangle RectToAdornerRect(Rectangle rect) { return new Rectangle(PointToAdornerPoint(rect.Location), rect.Size); }
		protected abstract void Draw(Graphics graphics, TDrawArgs drawArgs);
		protected abstract TDrawArgs CreateDrawArgs(T args);
		protected abstract void OnDrawArgsChanged(TDrawArgs prevArgs);

		protected BehaviorService BehaviorService { get { return this.behaviorService ?? (this.behaviorService = servProvider.GetService<BehaviorService>()); } }
		protected TControl Control { get { return this.control; } }
	}
}
