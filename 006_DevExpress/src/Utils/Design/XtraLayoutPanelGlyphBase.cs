/*
 * Provides a glyph that paints nothing and only claims a fixed rectangle. A hit test inside the
 * bounds returns the glyph's cursor (the default cursor when none is given), which lets the
 * behavior service route mouse input to the attached behavior. Outside the bounds it returns null,
 * meaning no hit.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelGlyphBase : Glyph {
		readonly Rectangle bounds;
		readonly Cursor cursor;

		protected XtraLayoutPanelGlyphBase(Rectangle bounds, System.Windows.Forms.Design.Behavior.Behavior behavior, Cursor cursor = null) : base(behavior) {
			this.bounds = bounds;
			this.cursor = cursor ?? Cursors.Default;
		}

		public override Cursor GetHitTest(Point point) {
			if(bounds.Contains(point))
				return cursor;
			return null;
		}
		public override void Paint(PaintEventArgs paintEventArgs) { }

		public override Rectangle Bounds { get { return this.bounds; } }
	}
}
