/*
 * Provides design-time support for a TablePanel: dragging whole columns or rows to reorder them,
 * hover selection of a column or row, a popup menu of style and delete commands for that
 * selection, dropping a control into an empty cell, and type converters that serialize columns and
 * rows as constructor calls. The drag behaviors take a layout snapshot on mouse down. Each
 * switches its glyph into drag state once the pointer leaves the system drag rectangle, draws an
 * I-bar adorner at the candidate position, and calls Move on the Columns or Rows collection on
 * release. The selection controller recomputes the layout on each hover and notifies its owner
 * only when the selection changes by value. Each menu command holds the grid entity it acts on.
 */
namespace DevExpress.Utils.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Design;
	using System.Drawing;
	using System.Drawing.Design;
	using DevExpress.Utils.Layout;
	using DevExpress.Utils.Layout.Designer;
	using DevExpress.Utils.DesignUtils;
	using DevExpress.Utils.Extensions;
	using DevExpress.Utils.Menu;
	using DevExpress.Design.UI;

	using System.Collections.Generic;
	using System.Windows.Forms;
	using System.ComponentModel.Design.Serialization;
	using System.Reflection;
	using System.Linq;

	public abstract class TablePanelIBarAdornerBase : XtraLayoutPanelIBarAdorner<TablePanel> {
		/// <summary>
		/// Thickness passed to both I-bar drawing calls, so column and row markers are drawn with
		/// the same size.
		/// </summary>
		internal const int IBarSz = 4;

		public TablePanelIBarAdornerBase(TablePanel control, IServiceProvider servProvider)
			: base(control, servProvider) {
		}
	}

	public sealed class TablePanelColumnIBarAdorner : TablePanelIBarAdornerBase {
		public TablePanelColumnIBarAdorner(TablePanel control, IServiceProvider servProvider)
			: base(control, servProvider) {
		}

		/// <summary>
		/// Column reordering marks its drop position with a vertical bar; the row adorner below
		/// uses a horizontal one.
		/// </summary>
		protected override void Draw(Graphics graphics, XtraLayoutPanelIBar barObj) {
			graphics.DrawVertIBar(barObj, IBarSz);
		}
	}

	public sealed class TablePanelRowIBarAdorner : TablePanelIBarAdornerBase {
		public TablePanelRowIBarAdorner(TablePanel control, IServiceProvider servProvider)
			: base(control, servProvider) {
		}

		protected override void Draw(Graphics graphics, XtraLayoutPanelIBar barObj) {
			graphics.DrawHorzIBar(barObj, IBarSz);
		}
	}

	/// <summary>
	/// Glyph for one column or row. Its Bounds is the hit area, entityBounds is shaded and grabbed,
	/// and State selects the cursor and triggers repaints.
	/// </summary>
	public sealed class TablePanelEntityDragGlyph : XtraLayoutPanelGlyphBase {
		private readonly Rectangle entityBounds;
		private GlyphState state;

		/// <summary>
		/// The base receives the hit-test bounds and the behavior; entityBounds is kept separately
		/// for painting and for the grab test.
		/// </summary>
		public TablePanelEntityDragGlyph(Rectangle bounds, Rectangle entityBounds,	TablePanelEntityDragBehaviorBase behavior)
			: base(bounds, behavior, null) {
			state = GlyphState.Default;
			this.entityBounds = entityBounds;
		}

		public GlyphState State {
			get { return state; }
			set {
				// Assigning the current state again returns early, so repeated assignments during
				// mouse moves cause no invalidation.
				if(State == value) return;
				state = value;
				OnStateChanged();
			}
		}

		public bool IsDrag {
			get { return state == GlyphState.Drag; }
		}

		public override void Paint(PaintEventArgs e) {
			// Translucent gray (alpha 75) over the entity only; the brush is disposed after each
			// paint.
			using(Brush brsh = new SolidBrush(Color.FromArgb(75, Color.LightGray))) {
				e.Graphics.FillRectangle(brsh, entityBounds);
			}
		}

		/// <summary>
		/// Order matters. Outside Bounds there is no cursor. While dragging, the drag-move cursor
		/// shows anywhere inside Bounds, even over other cells. Otherwise SizeAll shows only over
		/// the entity itself.
		/// </summary>
		public override Cursor GetHitTest(Point point) {
			if(!Bounds.Contains(point)) return null;
			if(state == GlyphState.Drag) return XtraCursors.DragMove;
			if(!entityBounds.Contains(point)) return null;
			return Cursors.SizeAll;
		}

		private void OnStateChanged() {
			// Without a behavior there is nothing to invalidate; otherwise the whole glyph area is
			// repainted so the new state shows.
			if (Behavior == null) {
				return;
			}
			Behavior.Invalidate(Bounds);
		}

		/// <summary>
		/// Hides the base property with a typed view; the constructor only accepts this behavior
		/// type, so the cast matches what was passed in.
		/// </summary>
		public new TablePanelEntityDragBehaviorBase Behavior {
			get { return (TablePanelEntityDragBehaviorBase)base.Behavior; }
		}

		public enum GlyphState { Default, Drag }
	}

	/// <summary>
	/// Shared drag-to-reorder logic for columns and rows. Derived classes supply the index of a
	/// cell's entity, the drop index, the adorner line, the adorner and the final move.
	/// </summary>
	public abstract class TablePanelEntityDragBehaviorBase : XtraLayoutPanelBehaviorBase<TablePanelEntityDragGlyph, TablePanel> {
		private readonly Action<Point> popupAction;
		private readonly Action leaveAction;
		private readonly TablePanelIBarAdornerBase adorner;

		/// <summary>
		/// Candidate drop index, updated while dragging; it starts equal to oldIndex, so a release
		/// without movement moves nothing.
		/// </summary>
		private int newIndex;
		/// <summary>
		/// Index of the pressed entity, or -1 when the press did not hit a cell, which disables
		/// dragging until the next press.
		/// </summary>
		private int oldIndex;
		/// <summary>
		/// Layout snapshot taken on left press and cleared on release, capture loss or mouse leave;
		/// a null value stops move handling.
		/// </summary>
		private TablePanelLayout layout;
		/// <summary>
		/// Area around the press point that the pointer must leave before dragging starts.
		/// </summary>
		private Rectangle dragStartRect;

		protected abstract int GetEntityIndex(TablePanelCell cell);
		protected abstract int CalculateDragDropIndex(TablePanelCell cell, Point point, int oldIndex);
		protected abstract TablePanelIBarAdornerBase CreateAdorner();
		protected abstract void DoDragDrop(int oldIndex, int newIndex);
		protected abstract AdornerLine CalculateAdornerLine(TablePanelGrid grid, TablePanelCell cell, Point mousePosition);

		public TablePanelEntityDragBehaviorBase(Action<Point> popupAction, Action leaveAction, TablePanel layoutPanel, IServiceProvider servProvider)
			: base(layoutPanel, servProvider) {
			Guard.ArgumentNotNull(popupAction, nameof(popupAction));
			Guard.ArgumentNotNull(leaveAction, nameof(leaveAction));
			this.popupAction = popupAction;
			this.leaveAction = leaveAction;
			oldIndex = -1;
			layout = null;
			newIndex = -1;
			dragStartRect = Rectangle.Empty;
			// Called from this constructor, so derived overrides run before their own constructor
			// bodies and may rely only on state set up by the base, such as LayoutPanel and
			// ServProvider.
			adorner = CreateAdorner();
		}

		private void CalculateLayout() {
			layout = LayoutPanel.CalculateLayout();
		}

		/// <summary>
		/// Both allowed buttons are reported handled, but only the left button starts tracking; the
		/// position comes from MousePosition, not the point argument.
		/// </summary>
		protected sealed override bool OnMouseDown(Point point, MouseButtons button) {
			if(button == MouseButtons.Left) {
				CalculateLayout();
				// Built from the press position and SystemInformation.DragSize, so small jitter
				// during a click does not begin a reorder.
				dragStartRect = MousePosition.CreateRect(SystemInformation.DragSize);
				// When no cell lies under the pointer, Return yields -1 and the move handler then
				// returns false.
				oldIndex = layout.Grid.GetCell(MousePosition)
					.Return(x => GetEntityIndex(x), -1);
				newIndex = oldIndex;
			}
			return true;
		}
		protected sealed override bool OnMouseMove(Point prevPoint, Point point) {
			if(layout == null || oldIndex == -1) return false;
			Point mousePosition = MousePosition;
			// First phase waits for the pointer to leave the drag rectangle and then flips the
			// glyph into drag state; later moves track the drop target.
			if(!DesignerGlyph.IsDrag) {
				if(!dragStartRect.Contains(mousePosition)) {
					DesignerGlyph.State = TablePanelEntityDragGlyph.GlyphState.Drag;
				}
			} else {
				TablePanelCell cell = layout.Grid.GetCell(mousePosition);
				// Over a gap with no cell, the adorner and newIndex keep their last values.
				if(cell != null) {
					adorner.Draw(CalculateAdornerLine(layout.Grid, cell, mousePosition));
					newIndex = CalculateDragDropIndex(cell, mousePosition);
				}
			}
			return true;
		}
		protected sealed override bool OnMouseUp(MouseButtons button) {
			// A right release only opens the popup at the pointer. Any other release commits a
			// pending drag before clearing the layout, because DoDragDrop checks that the layout
			// is still set.
			if(button == MouseButtons.Right) {
				popupAction.Invoke(MousePosition);
			} else {
				if(DesignerGlyph.IsDrag) DoDragDrop();
				layout = null;
				DesignerGlyph.State = TablePanelEntityDragGlyph.GlyphState.Default;
			}
			return true;
		}
		/// <summary>
		/// Clearing the layout makes further moves return false until the next left press;
		/// leaveAction lets the owner react.
		/// </summary>
		protected sealed override void OnLoseCapture() {
			base.OnLoseCapture();
			layout = null;
			leaveAction.Invoke();
		}
		protected sealed override void OnMouseLeave() {
			base.OnMouseLeave();
			layout = null;
			leaveAction.Invoke();
		}
		protected sealed override bool AllowMouseButton(MouseButtons button) {
			// Bit test accepts left, right, or a combination containing either.
			return (button & (MouseButtons.Left | MouseButtons.Right)) != 0;
		}
		/// <summary>
		/// A cell of the dragged entity itself keeps the original index, so hovering over the
		/// source never reports a move.
		/// </summary>
		private int CalculateDragDropIndex(TablePanelCell cell, Point point) {
			if(GetEntityIndex(cell) == oldIndex) return oldIndex;
			return CalculateDragDropIndex(cell, point, oldIndex);
		}
		private void DoDragDrop() {
			// Skips the move when no press was tracked or the index did not change.
			if(layout == null || oldIndex == -1 || oldIndex == newIndex) return;
			DoDragDrop(oldIndex, newIndex);
		}
	}

	public sealed class TablePanelColumnDragBehavior : TablePanelEntityDragBehaviorBase {
		public TablePanelColumnDragBehavior(Action<Point> popupAction, Action leaveAction, TablePanel layoutPanel, IServiceProvider servProvider)
			: base(popupAction, leaveAction, layoutPanel, servProvider) {
		}
		protected override AdornerLine CalculateAdornerLine(TablePanelGrid grid, TablePanelCell cell, Point mousePosition) {
			// The vertical marker is placed within the hovered column's bounds at the mouse
			// position.
			return AdornerLineHelper.CreateVertAdornerLine(grid.GetColumn(cell.Column).Bounds, mousePosition);
		}
		/// <summary>
		/// The drop side depends on the cell's pivot X. Example: dragging column 1 over column 3
		/// gives 3 right of the pivot and 2 left of it. Over column 0 it gives 0 left of the pivot
		/// and 1 right of it, which equals oldIndex, so nothing moves.
		/// </summary>
		protected override int CalculateDragDropIndex(TablePanelCell cell, Point point, int oldIndex) {
			if(cell.Column > oldIndex) return cell.Column + (point.X > cell.Bounds.GetPivot().X ? 0 : -1);
			return cell.Column + (point.X < cell.Bounds.GetPivot().X ? 0 : 1);
		}
		protected override void DoDragDrop(int oldIndex, int newIndex) {
			// Reorders the panel's column collection; the index pair comes straight from the drag
			// tracking.
			LayoutPanel.Columns.Move(oldIndex, newIndex);
		}
		protected override int GetEntityIndex(TablePanelCell cell) {
			return cell.Column;
		}
		protected override TablePanelIBarAdornerBase CreateAdorner() {
			return new TablePanelColumnIBarAdorner(LayoutPanel, ServProvider);
		}
	}
	public sealed class TablePanelRowDragBehavior : TablePanelEntityDragBehaviorBase {
		public TablePanelRowDragBehavior(Action<Point> popupAction, Action leaveAction, TablePanel layoutPanel, IServiceProvider servProvider)
			: base(popupAction, leaveAction, layoutPanel, servProvider) {
		}
		/// <summary>
		/// Same rule as for columns using Y: dragging row 0 over row 2 yields 2 below the pivot and
		/// 1 above it.
		/// </summary>
		protected override int CalculateDragDropIndex(TablePanelCell cell, Point point, int oldIndex) {
			if(cell.Row > oldIndex) return cell.Row + (point.Y > cell.Bounds.GetPivot().Y ? 0 : -1);
			return cell.Row + (point.Y < cell.Bounds.GetPivot().Y ? 0 : 1);
		}
		protected override AdornerLine CalculateAdornerLine(TablePanelGrid grid, TablePanelCell cell, Point mousePosition) {
			return AdornerLineHelper.CreateHorzAdornerLine(grid.GetRow(cell.Row).Bounds, mousePosition);
		}
		protected override void DoDragDrop(int oldIndex, int newIndex) {
			LayoutPanel.Rows.Move(oldIndex, newIndex);
		}
		protected override int GetEntityIndex(TablePanelCell cell) {
			return cell.Row;
		}
		protected override TablePanelIBarAdornerBase CreateAdorner() {
			return new TablePanelRowIBarAdorner(LayoutPanel, ServProvider);
		}
	}
	/// <summary>
	/// Tracks which column or row is under the pointer and tells the owner to refresh the designer
	/// selection on each change.
	/// </summary>
	public sealed class TablePanelSelectionController {
		private readonly ITablePanelSelectionControllerOwner owner;
		private TablePanelSelectionBase selection;

		public TablePanelSelectionController(ITablePanelSelectionControllerOwner owner) {
			Guard.ArgumentNotNull(owner, nameof(owner));
			// The owner's panel is checked up front, because every hover calculates its layout.
			Guard.ArgumentNotNull(owner.LayoutPanel, nameof(owner));

			this.owner = owner;
			// Starts with the shared null selection instead of null, so Kind can always be read.
			selection = TablePanelNullSelection.Instance;
		}

		public TablePanelSelectionBase Selection {
			get { return selection; }
			set {
				// Compares by value through the overridden Equals; a new selection object for the
				// same kind and entity does not notify the owner.
				if(object.Equals(Selection, value)) return;
				selection = value;
				OnSelectionChanged();
			}
		}

		public void OnMouseHover(Point point) {
			// Every hover recalculates the layout, so the result reflects the panel's current
			// grid.
			Selection = CalculateSelection(point);
		}

		public void ResetSelection() {
			Selection = TablePanelNullSelection.Instance;
		}

		public bool AnySelection {
			get { return selection.Kind != TablePanelSelectionKind.None; }
		}

		/// <summary>
		/// Maps a point to a selection. Column points are tested before row points, and a point in
		/// a cell that is neither yields no selection.
		/// </summary>
		private TablePanelSelectionBase CalculateSelection(Point point) {
			TablePanelGrid grid = owner.LayoutPanel.CalculateLayout().Grid;
			TablePanelCell cell = grid.GetCell(point);
			if(cell == null) return TablePanelNullSelection.Instance;
			if(cell.IsColumnPoint(point)) return new TablePanelColumnSelection(grid.GetColumn(cell.Column));
			if(cell.IsRowPoint(point)) return new TablePanelRowSelection(grid.GetRow(cell.Row));
			return TablePanelNullSelection.Instance;
		}
		private void OnSelectionChanged() {
			owner.UpdateDesignerSelection();
		}
	}


	/// <summary>
	/// Selections compare equal when they have the same runtime type, kind and entity.
	/// </summary>
	public abstract class TablePanelSelectionBase {
		private readonly TablePanelGridEntityBase entity;
		private readonly TablePanelSelectionKind kind;

		public TablePanelSelectionBase(TablePanelSelectionKind kind, TablePanelGridEntityBase entry) {
			this.kind = kind;
			entity = entry;
		}

		public sealed override bool Equals(object obj) {
			// Differing runtime types, or a null argument, give false before the cast.
			if(GetType() != obj?.GetType()) return false;
			return EqualsTo((TablePanelSelectionBase)obj);
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}

		protected virtual bool EqualsTo(TablePanelSelectionBase other) {
			return kind == other.kind && object.Equals(entity, other.entity);
		}

		public TablePanelSelectionKind Kind {
			get { return kind; }
		}
		public TablePanelGridEntityBase Entity {
			get { return entity; }
		}
	}

	[System.Diagnostics.DebuggerDisplay("TablePanelColumnSelection()")]
	public sealed class TablePanelColumnSelection : TablePanelSelectionBase {
		public TablePanelColumnSelection(TablePanelGridColumn column)
			: base(TablePanelSelectionKind.Column, column) {
		}

		public TablePanelGridColumn Column {
			get { return (TablePanelGridColumn)Entity; }
		}
	}

	[System.Diagnostics.DebuggerDisplay("TablePanelRowSelection()")]
	public sealed class TablePanelRowSelection : TablePanelSelectionBase {
		public TablePanelRowSelection(TablePanelGridRow row)
			: base(TablePanelSelectionKind.Row, row) {
		}

		public TablePanelGridRow Row {
			get { return (TablePanelGridRow)Entity; }
		}
	}
	[System.Diagnostics.DebuggerDisplay("TablePanelNullSelection()")]
	public sealed class TablePanelNullSelection : TablePanelSelectionBase {
		private TablePanelNullSelection()
			: base(TablePanelSelectionKind.None, null) {
		}

		/// <summary>
		/// The private constructor makes this the only null selection; its entity is null.
		/// </summary>
		public static TablePanelNullSelection Instance = new TablePanelNullSelection();
	}
	/// <summary>
	/// Builds the popup menu for a column or row selection.
	/// </summary>
	public static class TablePanelMenuFactory {
		public static DXPopupMenu Create(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			Guard.ArgumentNotNull(layoutPanel, nameof(layoutPanel));
			Guard.ArgumentNotNull(selection, nameof(selection));
			// A null selection has no entity, and the commands built below require one, so it is
			// rejected here.
			if(selection.Kind == TablePanelSelectionKind.None) throw new ArgumentException("Kind");
			DXPopupMenu menu = new DXPopupMenu();
			InitializeMenu(menu, layoutPanel, selection);
			return menu;
		}

		private static void InitializeMenu(DXPopupMenu menu, TablePanel layoutPanel, TablePanelSelectionBase selection) {
			TablePanelSetStyleCommandBase autoSizeStyle = CreateSetAutoSizeStyleCommand(layoutPanel, selection);
			TablePanelSetStyleCommandBase absoluteStyle = CreateSetAbsoluteStyleCommand(layoutPanel, selection);
			TablePanelSetStyleCommandBase relativeStyle = CreateSetRelativeStyleCommand(layoutPanel, selection);
			TablePanelSetStyleCommandBase separatorStyle = CreateSetSeparatorStyleCommand(layoutPanel, selection);
			XtraLayoutPanelCommandBase deleteEntity = CreateDeleteEntityCommand(layoutPanel, selection);
			// Order: header, four style check items, then the delete item with its icon.
			menu.Items.Add(new XtraLayoutPanelMenuHeaderItem("Style"));
			menu.Items.Add(new XtraLayoutPanelMenuCheckItem(autoSizeStyle, false));
			menu.Items.Add(new XtraLayoutPanelMenuCheckItem(absoluteStyle, false));
			menu.Items.Add(new XtraLayoutPanelMenuCheckItem(relativeStyle, false));
			menu.Items.Add(new XtraLayoutPanelMenuCheckItem(separatorStyle, false));
			menu.Items.Add(new XtraLayoutPanelMenuItem(deleteEntity, XtraLayoutImageCollection.ActionDelete, true));
		}

		/// <summary>
		/// Any kind other than Row is treated as a column; None was already rejected in Create.
		/// </summary>
		private static XtraLayoutPanelCommandBase CreateDeleteEntityCommand(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			if(selection.Kind == TablePanelSelectionKind.Row) return new TablePanelDeleteRowCommand(layoutPanel, (TablePanelGridRow)selection.Entity);
			return new TablePanelDeleteColumnCommand(layoutPanel, (TablePanelGridColumn)selection.Entity);
		}
		private static TablePanelSetStyleCommandBase CreateSetAutoSizeStyleCommand(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			return new TablePanelSetAutoSizeStyleCommand(layoutPanel, selection.Entity);
		}
		private static TablePanelSetStyleCommandBase CreateSetAbsoluteStyleCommand(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			return new TablePanelSetAbsoluteStyleCommand(layoutPanel, selection.Entity);
		}
		private static TablePanelSetStyleCommandBase CreateSetRelativeStyleCommand(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			return new TablePanelSetRelativeStyleCommand(layoutPanel, selection.Entity);
		}
		private static TablePanelSetStyleCommandBase CreateSetSeparatorStyleCommand(TablePanel layoutPanel, TablePanelSelectionBase selection) {
			return new TablePanelSetSeparatorStyleCommand(layoutPanel, selection.Entity);
		}
	}

	public abstract class TablePanelGridEntityCommandBase : XtraLayoutPanelCommandBase {
		public TablePanelGridEntityCommandBase(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel) {
			// Every grid-entity command needs a target, so a missing entity fails at construction
			// time rather than on execution.
			Guard.ArgumentNotNull(gridEntity, nameof(gridEntity));
			GridEntity = gridEntity;
		}

		protected new TablePanel LayoutPanel { get { return (TablePanel)base.LayoutPanel; } }

		protected TablePanelGridEntityBase GridEntity { get; }
	}

	public abstract class TablePanelDeleteEntityCommandBase : TablePanelGridEntityCommandBase {
		public TablePanelDeleteEntityCommandBase(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel, gridEntity) {
		}
	}
	public sealed class TablePanelDeleteRowCommand : TablePanelDeleteEntityCommandBase {
		public TablePanelDeleteRowCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridRow gridRow)
			: base(layoutPanel, gridRow) {
		}
		public override void Execute() {
			// Removes by the entity's Index, read when the command runs.
			LayoutPanel.Rows.RemoveAt(GridEntity.Index);
		}
		public override string Name {
			get { return "Delete Row"; }
		}
		public override bool Available {
			// Offered only while more than one row remains, so the panel is never left without
			// rows; columns use the same rule.
			get { return LayoutPanel.Rows.Count > 1; }
		}
	}

	public sealed class TablePanelDeleteColumnCommand : TablePanelDeleteEntityCommandBase {
		public TablePanelDeleteColumnCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridColumn gridColumn)
			: base(layoutPanel, gridColumn) {
		}
		public override void Execute() {
			LayoutPanel.Columns.RemoveAt(GridEntity.Index);
		}
		public override string Name {
			get { return "Delete Column"; }
		}
		public override bool Available {
			get { return LayoutPanel.Columns.Count > 1; }
		}
	}

	public abstract class TablePanelSetStyleCommandBase : TablePanelGridEntityCommandBase {
		private readonly TablePanelEntityStyle targetStyle;
		public TablePanelSetStyleCommandBase(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity, TablePanelEntityStyle targetStyle)
			: base(layoutPanel, gridEntity) {
			this.targetStyle = targetStyle;
		}
		public override void Execute() {
			// Assigns the target style directly to the underlying column or row.
			GridEntity.Entity.Style = targetStyle;
		}
		public sealed override bool Available {
			get { return GridEntity.Entity.Style == targetStyle; }
		}
	}

	public sealed class TablePanelSetAutoSizeStyleCommand : TablePanelSetStyleCommandBase {
		public TablePanelSetAutoSizeStyleCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel, gridEntity, TablePanelEntityStyle.AutoSize) {
		}
		public override string Name {
			get { return "Auto Size"; }
		}
	}

	public sealed class TablePanelSetAbsoluteStyleCommand : TablePanelSetStyleCommandBase {
		public TablePanelSetAbsoluteStyleCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel, gridEntity, TablePanelEntityStyle.Absolute) {
		}
		public override string Name {
			get { return "Absolute Size"; }
		}
	}

	public sealed class TablePanelSetRelativeStyleCommand : TablePanelSetStyleCommandBase {
		public TablePanelSetRelativeStyleCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel, gridEntity, TablePanelEntityStyle.Relative) {
		}
		public override string Name {
			get { return "Relative Size"; }
		}
	}

	public sealed class TablePanelSetSeparatorStyleCommand : TablePanelSetStyleCommandBase {
		public TablePanelSetSeparatorStyleCommand(XtraLayoutPanelBase layoutPanel, TablePanelGridEntityBase gridEntity)
			: base(layoutPanel, gridEntity, TablePanelEntityStyle.Separator) {
		}
		public override string Name {
			get { return "Separator"; }
		}
	}

	/// <summary>
	/// Drop target logic for dragging controls into the panel: the layout is taken on drag enter,
	/// the target cell is tracked on each drag-over, and the control is placed into that cell on
	/// drop.
	/// </summary>
	public sealed class TablePanelDragController : XtraLayoutPanelDragControllerBase {
		private TablePanelCell targetCell;
		private TablePanelLayout layout;
		private TablePanelDropTargetAdorner dropTargetAdorner;
		public TablePanelDragController(XtraLayoutPanelBase layoutPanel, IServiceProvider servProvider)
			: base(layoutPanel, servProvider) {
			targetCell = null;
			layout = null;
			dropTargetAdorner = new TablePanelDropTargetAdorner(LayoutPanel, ServProvider);
		}
		private void CalculateLayout() {
			layout = LayoutPanel.CalculateLayout();
		}
		protected override void OnDragEnterCore(DragEventArgs de) {
			targetCell = null;
			// The layout is computed once per drag enter and reused for every drag-over until
			// leave.
			CalculateLayout();
		}
		protected override void OnDragLeaveCore() {
			targetCell = null;
			layout = null;
			dropTargetAdorner.Invalidate();
		}
		protected override void OnDragOverCore(Point point) {
			// Drag-over events without a layout are ignored.
			if(layout == null) return;
			// The target becomes null when the point lies outside every cell, which blocks the
			// drop.
			targetCell = layout.GetCell(point);
			if(targetCell != null) dropTargetAdorner.Draw(targetCell);
		}
		protected override bool CanDragDrop() {
			// Drops are refused with no target, an occupied cell, or a separator cell, before the
			// base checks run.
			if(targetCell == null || targetCell.IsOccupied || targetCell.IsSeparator) return false;
			return base.CanDragDrop();
		}
		protected override void OnAfterDragDrop() {
			targetCell = null;
		}
		protected override Control[] GetDragControls(DragControlSet dragControlSet) {
			// Only the primary control takes part, matching the single placement below.
			return dragControlSet.PrimaryDragControl.YieldArray();
		}
		protected override void DoDragDrop(Control[] controls) {
			// Single throws unless exactly one control is given; the control is made a child first
			// so that SetCell acts on a panel child.
			Control control = controls.Single();
			LayoutPanel.EnsureControlIsChild(control);
			LayoutPanel.SetCell(control, targetCell.Row, targetCell.Column);
		}
		protected override void InitializeDefaultDragDropControl(Control control) {
			// Without a target cell the control keeps whatever placement it already has.
			if(targetCell == null) return;
			LayoutPanel.SetCell(control, targetCell.Row, targetCell.Column);
		}
		public new TablePanel LayoutPanel {
			get { return (TablePanel)base.LayoutPanel; }
		}
	}

	/// <summary>
	/// Serializes a column or row as a constructor call by converting it to an InstanceDescriptor.
	/// </summary>
	public abstract class TablePanelEntityConverterBase<TEntity> : TypeConverter where TEntity : TablePanelEntity {
		protected abstract System.Collections.ICollection CollectConstructorArguments(TEntity entity);

		public sealed override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
			// InstanceDescriptor conversion is reported as supported regardless of context.
			if(destinationType == typeof(InstanceDescriptor)) return true;
			return base.CanConvertTo(context, destinationType);
		}
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
			if(destinationType == typeof(InstanceDescriptor) && value is TEntity) return CreateInstanceDescriptor((TEntity)value);
			return base.ConvertTo(context, culture, value, destinationType);
		}
		private InstanceDescriptor CreateInstanceDescriptor(TEntity entity) {
			System.Collections.ICollection arglist = CollectConstructorArguments(entity);
			// The constructor is looked up by the runtime types of the arguments, in order, so
			// each argument list must match a constructor signature.
			ConstructorInfo ctor = typeof(TEntity).GetConstructor(arglist.OfType<object>().Select(x => x.GetType()).ToArray());
			return new InstanceDescriptor(ctor, arglist);
		}
	}

	public sealed class TablePanelRowConverter : TablePanelEntityConverterBase<TablePanelRow> {
		protected override System.Collections.ICollection CollectConstructorArguments(TablePanelRow row) {
			// The shortest list that preserves state is used. A visible row without a tag gives
			// {Style, Height}, a hidden row adds Visible, and a tag adds both Visible and Tag.
			if(row.Tag != null) return new object[] { row.Style, row.Height, row.Visible, row.Tag };
			if(!row.Visible) return new object[] { row.Style, row.Height, row.Visible };
			return new object[] { row.Style, row.Height };
		}
	}

	public sealed class TablePanelColumnConverter : TablePanelEntityConverterBase<TablePanelColumn> {
		protected override System.Collections.ICollection CollectConstructorArguments(TablePanelColumn column) {
			// Same trimming as for rows, with Width in place of Height.
			if(column.Tag != null) return new object[] { column.Style, column.Width, column.Visible, column.Tag };
			if(!column.Visible) return new object[] { column.Style, column.Width, column.Visible };
			return new object[] { column.Style, column.Width };
		}
	}
}
