/*
 * Draws insertion bars for a layout panel on the adorner layer. AdornerLineHelper picks the edge
 * of a rectangle on the point's side, and the adorner turns that line into an XtraLayoutPanelIBar
 * in adorner coordinates, colored with the panel's BackColor. When a new bar differs from the
 * previous one, the old bar's inflated bounds are invalidated so the old image is cleared. The
 * subclass paints the new bar.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
using System;

using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
	[System.Diagnostics.DebuggerDisplay("AdornerLine(Start={Start},End={End})")]
	public struct AdornerLine {
		public AdornerLine(Point start, Point end) {
			this.Start = start;
			this.End = end;
		}

		public Point Start { get; }
		public Point End { get; }
	}

	public static class AdornerLineHelper {
		public static AdornerLine CreateHorzAdornerLine(Rectangle rect, Point point) {
			// Only a point strictly below the pivot picks the bottom edge. A point level with the
			// pivot or above it gets the top edge; the vertical helper applies the same rule to
			// the right and left edges.
			if(point.Y > rect.GetPivot().Y) {
				return new AdornerLine(rect.LeftBottom(), rect.RightBottom());
			} else {
				return new AdornerLine(rect.LeftTop(), rect.RightTop());
			}
		}
		public static AdornerLine CreateVertAdornerLine(Rectangle rect, Point point) {
			if(point.X > rect.GetPivot().X) {
				return new AdornerLine(rect.RightTop(), rect.RightBottom());
			} else {
				return new AdornerLine(rect.LeftTop(), rect.LeftBottom());
			}
		}
	}
	
	public abstract class XtraLayoutPanelIBarAdorner<TLayoutPanel> : XtraLayoutPanelAdornerBase<TLayoutPanel, AdornerLine, XtraLayoutPanelIBar> where TLayoutPanel : XtraLayoutPanelBase {

		public XtraLayoutPanelIBarAdorner(TLayoutPanel control, IServiceProvider servProvider) : base(control, servProvider) { }
		protected sealed override void OnDrawArgsChanged(XtraLayoutPanelIBar prevBarObj) {
			// The invalidated area uses the inflated bounds, so the whole old bar is covered.
			Invalidate(prevBarObj.GetBoundRect());
		}
		protected sealed override XtraLayoutPanelIBar CreateDrawArgs(AdornerLine args) {
			return new XtraLayoutPanelIBar(PointToAdornerPoint(args.Start), PointToAdornerPoint(args.End), Control.BackColor);
		}
	}
}
