/*
 * Draws a clickable command icon on the design surface and runs a command when the icon is
 * released. The glyph renders one of two SVG images at the size of its bounds, choosing the hot
 * image only while its State is Hot. The behavior maps preview mouse events to states and pushes
 * them into the glyph. The glyph then re-renders and asks the behavior to invalidate its bounds so
 * the new image is painted. A click is a mouse down accepted by the behavior, followed by a mouse
 * up that invokes the supplied action.
 */
using DevExpress.Skins;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Svg;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
namespace DevExpress.Utils.Design {
	public sealed class TablePanelCommandGlyph : XtraLayoutPanelGlyphBase {
		readonly SvgBitmap bitmapHot;
		readonly SvgBitmap bitmap;
		ObjectState state;
		Image currentImage;
		readonly ISvgPaletteProvider palette;
		public TablePanelCommandGlyph(SvgImage image, SvgImage hotImage, ISkinProvider skinProvider, Rectangle bounds, TablePanelCommandBehavior behavior) : base(bounds, behavior, null) {
			Guard.ArgumentNotNull(skinProvider, nameof(skinProvider));
			Guard.ArgumentNotNull(image, nameof(image));
			Guard.ArgumentNotNull(hotImage, nameof(hotImage));
			Guard.ArgumentNotNull(behavior, nameof(behavior));
			this.currentImage = null;
			this.bitmap = new SvgBitmap(image);
			this.bitmapHot = new SvgBitmap(hotImage);
			this.state = ObjectState.Normal;
			// The palette is created once for the Normal state and reused for every render. Hot
			// and normal differ only by which SVG image is drawn.
			this.palette = skinProvider.CreatePalette(ObjectState.Normal);
			// Renders now so Paint has an image before any state change happens.
			UpdateCurrentImage();
		}
		public override void Paint(PaintEventArgs paintEventArgs) {
			paintEventArgs.Graphics.DrawImageUnscaled(currentImage, Bounds.Location);
		}
		public TablePanelCommandBehavior Behavior => (TablePanelCommandBehavior)base.Behavior;
		public ObjectState State {
			get => state;
			set {
				// Unchanged states, such as repeated MouseEnter events, cause no re-render and no
				// invalidation.
				if(State == value) return;
				state = value;
				OnStateChanged();
			}
		}
		void OnStateChanged() {
			UpdateCurrentImage();
			Behavior?.Invalidate(Bounds);
		}
		void UpdateCurrentImage() {
			// Pressed and Normal both use the plain image, and only Hot selects the hot image. The
			// image is rendered at the bounds size captured when the glyph was built.
			currentImage = (State == ObjectState.Hot ? bitmapHot : bitmap).Render(Bounds.Size, palette);
		}
	}

	public sealed class TablePanelCommandBehavior : XtraLayoutPanelBehaviorBase<TablePanelCommandGlyph, TablePanel> {
        readonly Action commandAction;

		public TablePanelCommandBehavior(TablePanel layoutPanel, IServiceProvider servProvider, Action commandAction) : base(layoutPanel, servProvider) {
			Guard.ArgumentNotNull(commandAction, nameof(commandAction));
			this.commandAction = commandAction;
		}
		/// <summary>
		/// Accepts any button press without acting; the command runs on release.
		/// </summary>
		protected override bool OnMouseDown(Point point, MouseButtons button) => true;
		protected override bool OnMouseUp(MouseButtons button) {
			// Runs the command for a release of any button.
			commandAction();
			return true;
		}
		protected override void OnPreviewEvent(Glyph g, PreviewEventKind kind) {
			var commandGlyph = g as TablePanelCommandGlyph;
			if(commandGlyph == null) return;
			var objectState = GetObjectStateByEventKind(kind);
			// A null state means the event kind leaves the current state unchanged.
			if(objectState == null) return;
			commandGlyph.State = objectState.Value;
		}
		/// <summary>
		/// MouseMove and LoseCapture give null. MouseUp and MouseEnter give Hot, and MouseDown
		/// gives Pressed. Any other kind resets the glyph to Normal.
		/// </summary>
		static ObjectState? GetObjectStateByEventKind(PreviewEventKind eventKind) {
			switch(eventKind) {
				case PreviewEventKind.MouseMove:
				case PreviewEventKind.LoseCapture:
					return null;
				case PreviewEventKind.MouseUp:
				case PreviewEventKind.MouseEnter:
					return ObjectState.Hot;
				case PreviewEventKind.MouseDown:
					return ObjectState.Pressed;
				default:
					return ObjectState.Normal;
			}
		}
	}
}
