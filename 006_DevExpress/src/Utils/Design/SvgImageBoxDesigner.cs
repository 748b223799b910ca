/*
 * Design-time support for SvgImageBox that lets its placeholder hyperlink react to the mouse
 * inside the designer. The designer owns one adorner, created lazily, registered in Initialize and
 * removed in Dispose. Its hit test adds a single glyph when the pointer is over the hyperlink and
 * removes it when the glyph is already shown. While present, the glyph covers the hyperlink area
 * in adorner-window coordinates. Its behavior converts adorner points to control client points and
 * replays mouse events on the control through ControlMouseHelper.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using DevExpress.Utils.Controls;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Tile;
using DevExpress.XtraVerticalGrid;
namespace DevExpress.Utils.Design {
	public class SvgImageBoxDesigner : BaseControlDesigner {
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			// Registering the adorner with the BehaviorService is what lets its glyphs take part
			// in hit testing; it is enabled straight away.
			BehaviorService.Adorners.Add(Adorner);
			Adorner.Enabled = true;
		}
		Adorner adornerCore;
		SvgImageBoxHyperlinkHintGlyph hyperlinkGlyphCore;
		protected override void Dispose(bool disposing) {
			// Glyphs are cleared and the adorner disabled first; it is removed from the
			// BehaviorService only if it is still registered there.
			base.Dispose(disposing);
			Adorner.Glyphs.Clear();
			Adorner.Enabled = false;
			if(this.BehaviorService != null && this.BehaviorService.Adorners.Contains(Adorner)) {
				this.BehaviorService.Adorners.Remove(Adorner);
			}
		}
		public SvgImageBox Control {
			get { return base.Control as SvgImageBox; }
		}
		protected override bool CanUseComponentSmartTags { get { return true; } }
		protected override bool CanUsePropertiesEditor { get { return false; } }
		public Adorner Adorner {
			get {
				if(adornerCore == null)
					adornerCore = new Adorner();
				return adornerCore;
			}
		}
		public SvgImageBoxHyperlinkHintGlyph HyperlinkGlyph {
			get {
				if(hyperlinkGlyphCore == null)
					hyperlinkGlyphCore = new SvgImageBoxHyperlinkHintGlyph(this, BehaviorService);
				return hyperlinkGlyphCore;
			}
		}
		public Rectangle GetPlaceholderHyperlinkBounds() {
			return ((ISvgImageBox)Control).GetPlaceholderHyperlinkBounds();
		}
		public bool CheckHitInPlaceholderHyperlink(Point point) {
			return ((ISvgImageBox)Control).CheckHitInPlaceholderHyperlink(point);
		}
		public bool HyperlinkGlyphVisible {
			get {
				return Adorner.Glyphs.Contains(HyperlinkGlyph);
			}
		}
		protected override bool GetHitTest(Point point) {
			Point client = Control.PointToClient(point);
			// The point arrives in screen coordinates. The glyph is added only when it is hidden
			// and the point is on the hyperlink. When it is already visible, it is removed on any
			// hit test that reaches the designer. The base class still decides the returned value.
			if(!HyperlinkGlyphVisible && CheckHitInPlaceholderHyperlink(client)) {
				Adorner.Glyphs.Add(HyperlinkGlyph);
			} else if(HyperlinkGlyphVisible) {
				Adorner.Glyphs.Remove(HyperlinkGlyph);
			}
			return base.GetHitTest(point);
		}
	}
	public class SvgImageBoxHyperlinkHintGlyph : Glyph {
		public SvgImageBoxHyperlinkHintGlyph(SvgImageBoxDesigner designer, BehaviorService behaviorService) : base(new SvgImageBoxHyperlinkHintBehavior(designer, behaviorService)) {
			this.behaviorService = behaviorService;
			this.designer = designer;
		}
		SvgImageBoxDesigner designer;
		BehaviorService behaviorService;
		public SvgImageBox Control { get { return designer.Control; } }
		public BehaviorService BehaviorService {
			get {
				return behaviorService;
			}
		}
		public override Rectangle Bounds {
			get {
				// The hyperlink rectangle is offset by the control's position in the adorner
				// window. For example, a control at (50, 40) and a link at (10, 5, 80, 16) give
				// (60, 45, 80, 16).
				Point loc = this.BehaviorService.ControlToAdornerWindow(Control);
				Rectangle r = designer.GetPlaceholderHyperlinkBounds();
				return new Rectangle(new Point(loc.X + r.X, loc.Y + r.Y), r.Size);
			}
		}
		/// <summary>
		/// Shows the hand cursor over the link; elsewhere in the glyph it shows the control's own
		/// cursor.
		/// </summary>
		public override Cursor GetHitTest(Point p) {
			if(designer.CheckHitInPlaceholderHyperlink(PointToClient(p)))
				return DXCursors.Hand;
			return Control.Cursor;
		}
		public Point PointToClient(Point point) {
			Point screenPoint = BehaviorService.AdornerWindowPointToScreen(point);
			return Control.PointToClient(screenPoint);
		}
		/// <summary>
		/// Intentionally draws nothing; the glyph serves only for hit testing and mouse routing.
		/// </summary>
		public override void Paint(PaintEventArgs pe) {
		}
	}
	public class SvgImageBoxHyperlinkHintBehavior : System.Windows.Forms.Design.Behavior.Behavior {
		/// <summary>
		/// Passing true makes calls this behavior does not handle fall through to the parent
		/// behavior.
		/// </summary>
		public SvgImageBoxHyperlinkHintBehavior(SvgImageBoxDesigner designer, BehaviorService behaviorService) : base(true, behaviorService) {
			this.behaviorService = behaviorService;
			this.designer = designer;
		}
		SvgImageBoxDesigner designer;
		BehaviorService behaviorService;
		public SvgImageBox Control { get { return designer.Control; } }
		public BehaviorService BehaviorService {
			get {
				return behaviorService;
			}
		}
		public override bool OnMouseEnter(Glyph g) {
			ControlMouseHelper.InvokeMouseEnter(Control);
			return base.OnMouseEnter(g);
		}
		public override bool OnMouseMove(Glyph g, MouseButtons button, Point mouseLoc) {
			Point loc = PointToClient(mouseLoc);
			// Moving off the link removes the glyph so normal designer handling resumes, but the
			// move is still forwarded to the control.
			if(!designer.CheckHitInPlaceholderHyperlink(loc) && designer.HyperlinkGlyphVisible) {
				designer.Adorner.Glyphs.Remove(designer.HyperlinkGlyph);
			}
			ControlMouseHelper.InvokeMouseMove(Control, new MouseEventArgs(button, 0, loc.X, loc.Y, 0), true);
			return base.OnMouseMove(g, button, mouseLoc);
		}
		public override bool OnMouseLeave(Glyph g) {
			ControlMouseHelper.InvokeMouseLeave(Control);
			return base.OnMouseLeave(g);
		}
		public override bool OnMouseDown(Glyph g, MouseButtons button, Point mouseLoc) {
			Point loc = PointToClient(mouseLoc);
			ControlMouseHelper.InvokeMouseDown(Control, new MouseEventArgs(button, 0, loc.X, loc.Y, 0), true);
			return base.OnMouseDown(g, button, mouseLoc);
		}
		public override bool OnMouseUp(Glyph g, MouseButtons button) {
			// OnMouseUp receives no location, so the current screen cursor position is converted
			// to client coordinates instead.
			Point designerPosition = Control.PointToClient(System.Windows.Forms.Control.MousePosition);
			ControlMouseHelper.InvokeMouseUp(Control, new MouseEventArgs(button, 0, designerPosition.X, designerPosition.Y, 0), true);
			return base.OnMouseUp(g, button);
		}
		public Point PointToScreen(Point point) {
			return BehaviorService.AdornerWindowPointToScreen(point);
		}
		/// <summary>
		/// Converts adorner-window coordinates to screen coordinates and then to the control's
		/// client coordinates.
		/// </summary>
		public Point PointToClient(Point point) {
			return Control.PointToClient(PointToScreen(point));
		}
	}
}
