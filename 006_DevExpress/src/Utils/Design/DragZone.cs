/*
 * Defines resize handles for the edges and corners of a rectangle. Each zone computes a thin hit
 * strip or small square (DragBounds) from TargetRect, gives a matching resize cursor, and turns
 * pointer movement since DragStartPoint into a delta. Edge zones zero the axis they cannot move
 * along. Zones on the left or top flip the sign, so a positive delta always means the pointer
 * moved away from the rectangle on that axis. DragStartPoint must be set before GetDelta is
 * called; otherwise deltas are measured from (0,0).
 */
using System.Drawing;
using DevExpress.Utils;
using System.Windows.Forms;
using DevExpress.Utils.Drawing.Helpers;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.Utils.Paint;
using DevExpress.Utils.Drawing;

namespace DevExpress.Utils.Design {
	abstract class ItemDragZone {
		/// <summary>
		/// Thickness of every hit strip. dragZoneHalf is 3 after integer division, so a strip is
		/// centred on its edge line.
		/// </summary>
		protected const int dragZoneWidth = 6;
		protected int dragZoneHalf;
		public abstract void UpdateDragBounds();
		public abstract Cursor GetCursor();
		public Point DragStartPoint { get; set;  }
		public Rectangle TargetRect { get; private set; }
		public Rectangle DragBounds { get; protected set; }
		public ItemDragZone(Rectangle targetRect) {
			this.TargetRect = targetRect;
			this.dragZoneHalf = dragZoneWidth / 2;
			// TargetRect and dragZoneHalf must be assigned before this call, because the overrides
			// of GetPt1 and GetPt2 read both of them.
			UpdateDragBounds();
		}
		protected virtual Point GetPt1() {return Point.Empty;}
		protected virtual Point GetPt2() {return Point.Empty;}
		protected virtual int GetDeltaX(int inputX) {return inputX - DragStartPoint.X; }
		protected virtual int GetDeltaY(int inputY) { return inputY - DragStartPoint.Y; }
		protected virtual bool InvertX { get { return false; } }
		protected virtual bool InvertY { get { return false;  } }
		/// <summary>
		/// Example for a top zone: with a start Y of 100 and a current Y of 90, the raw dy is -10,
		/// InvertY makes it 10, and GetDeltaX forces dx to 0, so the result is (0,10).
		/// </summary>
		public Point GetDelta(Point currentPt) {
			int dx = GetDeltaX(currentPt.X);
			int dy = GetDeltaY(currentPt.Y);
			if (InvertX) dx *= -1;
			if (InvertY) dy *= -1;
			return new Point(dx, dy);
		}
	}
	abstract class ItemDragZoneHorizontal : ItemDragZone {
		public ItemDragZoneHorizontal(Rectangle targetRect) : base(targetRect) { }
		public override Cursor GetCursor() {return Cursors.SizeNS;}
		public override void UpdateDragBounds() {
			Point pt1 = GetPt1();
			Point pt2 = GetPt2();
			// This turns the segment pt1-pt2 into a strip 6 pixels tall centred on it. For a top
			// zone on (10,20,100,50), the points are (13,20) and (107,20), giving (13,17,94,6).
			int x = pt1.X; int y = pt1.Y - dragZoneHalf; int width = pt2.X - pt1.X; int height = pt2.Y - pt1.Y + dragZoneWidth;
			this.DragBounds = new Rectangle(x, y, width, height);
		}
	}
	abstract class ItemDragZoneVertical : ItemDragZone {
		public ItemDragZoneVertical(Rectangle targetRect) : base(targetRect) { }
		public override Cursor GetCursor() { return Cursors.SizeWE; }
		public override void UpdateDragBounds() {
			Point pt1 = GetPt1();
			Point pt2 = GetPt2();
			// This widens the vertical segment by 3 on each side. For a left zone on
			// (10,20,100,50), the points are (10,23) and (10,67), giving (7,23,6,44).
			int x = pt1.X - dragZoneHalf; int y = pt1.Y; int width = pt2.X - pt1.X + dragZoneWidth; int height = pt2.Y - pt1.Y;
			this.DragBounds = new Rectangle(x, y, width, height);
		}
	}
	class ItemDragZoneTop : ItemDragZoneHorizontal {
		public ItemDragZoneTop(Rectangle targetRect) : base(targetRect) { }
		/// <summary>
		/// Edges are inset by dragZoneHalf at each end, so the strip stops where the corner squares
		/// begin.
		/// </summary>
		protected override Point GetPt1() { return new Point(TargetRect.Left + dragZoneHalf, TargetRect.Top); }
		protected override Point GetPt2() { return new Point(TargetRect.Right - dragZoneHalf, TargetRect.Top); }
		protected override int GetDeltaX(int inputX) { return 0; }
		/// <summary>
		/// Moving up gives a negative raw dy; flipping it makes outward movement positive.
		/// </summary>
		protected override bool InvertY { get { return true; } }
	}
	class ItemDragZoneBottom : ItemDragZoneHorizontal {
		public ItemDragZoneBottom(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Left + dragZoneHalf, TargetRect.Bottom); }
		protected override Point GetPt2() { return new Point(TargetRect.Right - dragZoneHalf, TargetRect.Bottom); }
		protected override int GetDeltaX(int inputX) {return 0; }
	}
	class ItemDragZoneLeft : ItemDragZoneVertical {
		public ItemDragZoneLeft(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Left, TargetRect.Top + dragZoneHalf); }
		protected override Point GetPt2() { return new Point(TargetRect.Left, TargetRect.Bottom - dragZoneHalf); }
		protected override int GetDeltaY(int inputY) { return 0; }
		/// <summary>
		/// Moving left gives a negative raw dx; flipping it makes outward movement positive.
		/// </summary>
		protected override bool InvertX { get { return true; } }
	}
	class ItemDragZoneRight : ItemDragZoneVertical {
		public ItemDragZoneRight(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Right, TargetRect.Top + dragZoneHalf); }
		protected override Point GetPt2() { return new Point(TargetRect.Right, TargetRect.Bottom - dragZoneHalf); }
		protected override int GetDeltaY(int inputY) { return 0; }
	}
	class ItemDragZoneLeftTop : ItemDragZoneHorizontal {
		public ItemDragZoneLeftTop(Rectangle targetRect) : base(targetRect) { }
		/// <summary>
		/// Corners reuse the horizontal layout. A segment 6 wide plus a height of 6 gives a 6×6
		/// square centred on the corner, here (Left-3, Top-3, 6, 6). Both axes stay free.
		/// </summary>
		protected override Point GetPt1() { return new Point(TargetRect.Left - dragZoneHalf, TargetRect.Top); }
		protected override Point GetPt2() { return new Point(TargetRect.Left + dragZoneHalf, TargetRect.Top); }
		protected override bool InvertX { get { return true; } }
		protected override bool InvertY { get { return true; } }
		public override Cursor GetCursor() { return Cursors.SizeNWSE; }
	}
	class ItemDragZoneLeftBottom : ItemDragZoneHorizontal {
		public ItemDragZoneLeftBottom(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Left - dragZoneHalf, TargetRect.Bottom); }
		protected override Point GetPt2() { return new Point(TargetRect.Left + dragZoneHalf, TargetRect.Bottom); }
		/// <summary>
		/// Only X is flipped, because outward from the bottom-left corner means left and down, and
		/// down is already positive.
		/// </summary>
		protected override bool InvertX { get { return true; } }
		public override Cursor GetCursor() { return Cursors.SizeNESW; }
	}
	class ItemDragZoneRightTop : ItemDragZoneHorizontal {
		public ItemDragZoneRightTop(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Right - dragZoneHalf, TargetRect.Top); }
		protected override Point GetPt2() { return new Point(TargetRect.Right + dragZoneHalf, TargetRect.Top); }
		/// <summary>
		/// Only Y is flipped, because outward from the top-right corner means right and up.
		/// </summary>
		protected override bool InvertY { get { return true; } }
		public override Cursor GetCursor() { return Cursors.SizeNESW; }
	}
	class ItemDragZoneRightBottom : ItemDragZoneHorizontal {
		public ItemDragZoneRightBottom(Rectangle targetRect) : base(targetRect) { }
		protected override Point GetPt1() { return new Point(TargetRect.Right - dragZoneHalf, TargetRect.Bottom); }
		protected override Point GetPt2() { return new Point(TargetRect.Right + dragZoneHalf, TargetRect.Bottom); }
		public override Cursor GetCursor() { return Cursors.SizeNWSE; }
	}
}
