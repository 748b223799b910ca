/*
 * Describes an insertion bar as a start point, an end point and a color. Equality compares all
 * three values, which lets the adorner tell whether a redraw changes anything.
 */
using System.Drawing;
using System.Windows.Forms;

using DevExpress.Utils.Base;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;
using DevExpress.Skins;
using DevExpress.Utils.Drawing;

namespace DevExpress.Utils.Design {
	public sealed class XtraLayoutPanelIBar : EquatableObject<XtraLayoutPanelIBar> {
		internal const int ISize = 2;
		public XtraLayoutPanelIBar(Point start, Point end, Color color) {
			this.Start = start;
			this.End = end;
			this.Color = color;
		}
		public Point Start { get; }
		public Point End { get; }
		public Color Color { get; }

		protected override bool EqualsTo(XtraLayoutPanelIBar other) {
			if(Start.Equals(other.Start) &&
				End.Equals(other.End) &&
				Color.Equals(other.Color)) return true;
			return false;
		}
		public Rectangle GetBoundRect() {
			// The +1 makes both endpoints part of the rectangle. For example, a bar from (10,20)
			// to (50,20) gives a 41x1 rectangle before WithInflate(4, 4) enlarges it.
			return new Rectangle(Start.X, Start.Y, End.X - Start.X + 1, End.Y - Start.Y + 1).WithInflate(4, 4);
		}
	}
}
