/*
 * Design-time controller for a table panel. It seeds new panels with two rows and two columns, and
 * adds rows and columns inside a transaction with component-change notifications. It also builds
 * the adorner glyphs for resizing grid lines, for the add-row and add-column buttons, and for
 * dragging a selected row or column. Each behavior and controller is created on first use and
 * cached, so all glyphs of one kind share one behavior instance. Window messages reach the event
 * controller before the base designer. Mouse hover feeds the selection controller, which calls
 * back to sync the designer selection and repaint the adorners.
 */
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Menu;
using System;
using System.CodeDom;
using System.Collections;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
namespace DevExpress.Utils.Design {
	public class TablePanelDesigner : XtraLayoutPanelDesignerBase, IXtraLayoutPanelEventControllerClient, ITablePanelSelectionControllerOwner {
		TablePanelCommandBehavior behaviorAddRow;
		TablePanelCommandBehavior behaviorAddColumn;
		TablePanelRowResizeBehavior behaviorRowResize;
		TablePanelColumnResizeBehavior behaviorColumnResize;
		TablePanelColumnDragBehavior behaviorColumnDrag;
		TablePanelRowDragBehavior behaviorRowDrag;
		XtraLayoutPanelEventController eventController;
		TablePanelSelectionController selectionController;
		ComponentChangeServiceController<TablePanel> changeServiceController;
		/// <summary>
		/// Only the event controller is created here; the other collaborators are built by the
		/// accessors below on first read.
		/// </summary>
		public TablePanelDesigner() {
			this.behaviorAddColumn = null;
			this.behaviorAddRow = null;
			this.behaviorColumnResize = null;
			this.behaviorRowResize = null;
			this.changeServiceController = null;
			this.behaviorColumnDrag = null;
			this.behaviorRowDrag = null;
			this.selectionController = null;
			this.eventController = new XtraLayoutPanelEventController(this);
		}
		/// <summary>
		/// Each accessor creates its object on first read and stores it, so LayoutPanel,
		/// ServProvider and Host must be usable by then.
		/// </summary>
		TablePanelColumnResizeBehavior BehaviorColumnResize => behaviorColumnResize ?? (behaviorColumnResize = new TablePanelColumnResizeBehavior(LayoutPanel, ServProvider));
		TablePanelRowResizeBehavior BehaviorRowResize => behaviorRowResize ?? (behaviorRowResize = new TablePanelRowResizeBehavior(LayoutPanel, ServProvider));
		TablePanelCommandBehavior BehaviorAddColumn => behaviorAddColumn ?? (behaviorAddColumn = new TablePanelCommandBehavior(LayoutPanel, ServProvider, AddColumn));
		TablePanelCommandBehavior BehaviorAddRow => behaviorAddRow ?? (behaviorAddRow = new TablePanelCommandBehavior(LayoutPanel, ServProvider, AddRow));
		TablePanelColumnDragBehavior BehaviorColumnDrag => behaviorColumnDrag ?? (behaviorColumnDrag = new TablePanelColumnDragBehavior(OnPopupMenu, OnLeaveSelection, LayoutPanel, ServProvider));
		TablePanelRowDragBehavior BehaviorRowDrag => behaviorRowDrag ?? (behaviorRowDrag = new TablePanelRowDragBehavior(OnPopupMenu, OnLeaveSelection, LayoutPanel, ServProvider));
		TablePanelSelectionController SelectionController => selectionController ?? (selectionController = new TablePanelSelectionController(this));
		ComponentChangeServiceController<TablePanel> ChangeServiceController => changeServiceController ?? (changeServiceController = new ComponentChangeServiceController<TablePanel>(Host, LayoutPanel));
		/// <summary>
		/// 16x16 logical pixels, scaled once when the type is initialized, so the size is fixed for
		/// the rest of the process.
		/// </summary>
		static readonly Size CommandGlyphSize = ScaleUtils.ScaleValue(new Size(16, 16));
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			SetupLayoutPanel();
		}
		void SetupLayoutPanel() {
			// A new panel gets two absolute rows of the factory default height and two relative
			// columns with values 5 and 55. Each collection is changed through its own named
			// change notification.
			ChangeServiceController.Change("Rows", x => {
				x.Rows.Add(TablePanelEntityFactory.CreateRow());
				x.Rows.Add(TablePanelEntityFactory.CreateRow());
			});
			ChangeServiceController.Change("Columns", x => {
				x.Columns.Add(TablePanelEntityFactory.CreateColumn(5));
				x.Columns.Add(TablePanelEntityFactory.CreateColumn(55));
			});
		}
		/// <summary>
		/// Both additions run inside TransactionController.Run, and the Core methods report the
		/// change to the change service under the collection name.
		/// </summary>
		internal void AddRow() => TransactionController.Run(AddRowCore);
		internal void AddColumn() => TransactionController.Run(AddColumnCore);
		void AddRowCore() {
			ChangeServiceController.Change("Rows", x => x.Rows.Add(TablePanelEntityFactory.CreateRow()));
		}
		void AddColumnCore() {
			ChangeServiceController.Change("Columns", x => x.Columns.Add(TablePanelEntityFactory.CreateColumn()));
		}
		/// <summary>
		/// Handles a control dropped from the toolbox. A control the panel already has a cell for
		/// is left alone. Otherwise the control goes into the grid cell under its top-left corner,
		/// but only when such a cell exists and is empty; if not, it stays unassigned.
		/// </summary>
		protected override void OnToolboxItemCreated(Control control) {
			if(LayoutPanel.IsControlAssigned(control)) return;
			var panelCell = LayoutPanel.CalculateLayout()?.Grid.GetCell(control.Bounds.Location);
			if(panelCell != null && !panelCell.IsOccupied)
				LayoutPanel.SetCell(control, panelCell.Row, panelCell.Column);
		}
		/// <summary>
		/// Shows the row/column menu for the current selection at the given point, then clears the
		/// selection.
		/// </summary>
		void OnPopupMenu(Point point) {
			var menu = TablePanelMenuFactory.Create(LayoutPanel, SelectionController.Selection);
			MenuManagerHelper.ShowMenu(menu, LayoutPanel.LookAndFeel, null, LayoutPanel, point);
			SelectionController.ResetSelection();
		}
		/// <summary>
		/// Hover is ignored while the primary selection is a control inside the panel, so selecting
		/// a child control is not overridden. Otherwise the hover updates the row/column selection.
		/// If anything ends up selected, the panel itself becomes the selected component.
		/// </summary>
		void IXtraLayoutPanelEventControllerClient.OnMouseHover(Point point) {
			var primarySelectionControl = SelectionService?.PrimarySelection as Control;
			if(primarySelectionControl != null && LayoutPanel.IsParentOf(primarySelectionControl))
				return;
			SelectionController?.OnMouseHover(point);
			if(SelectionController.AnySelection)
				SelectionService?.SetSelectedComponent(LayoutPanel, SelectionTypes.Replace | SelectionTypes.Click);
		}
		void OnLeaveSelection() => SelectionController?.ResetSelection();
		/// <summary>
		/// Callback from the selection controller: syncs the designer selection, then invalidates
		/// the behavior service so the adorners repaint.
		/// </summary>
		void ITablePanelSelectionControllerOwner.UpdateDesignerSelection() {
			this.UpdateDesignerSelection(ServProvider);
			BehaviorService?.Invalidate();
		}
		/// <summary>
		/// basePoint is the panel's client origin in adorner-window coordinates, and every glyph
		/// bound below is offset by it. The layout is recomputed on each call. The selection drag
		/// glyph is added first and only when something is selected; command buttons and resize
		/// lines follow.
		/// </summary>
		protected override void InitializeGlyphs(GlyphCollection glyphCollection) {
			var basePoint = BehaviorService.MapAdornerWindowPoint(LayoutPanel.Handle, Point.Empty);
			var grid = LayoutPanel.CalculateLayout().Grid;
			if(SelectionController.AnySelection) FillSelectionGlyphs(glyphCollection, grid, basePoint);
			FillCommandGlyphs(glyphCollection, grid, basePoint);
			FillResizeGlyphs(glyphCollection, grid, basePoint);
		}
		void FillResizeGlyphs(GlyphCollection glyphCollection, TablePanelGrid grid, Point basePoint) {
			var horzLines = grid.HorzLines;
			var vertLines = grid.VertLines;
			for(int i = 0; i < vertLines.Length; i++) {
				// Each grid line becomes a hit rectangle built with thickness 4. The glyph is tied
				// to the line's Right entity, which the resize behavior uses to find the pair to
				// resize.
				var bounds = vertLines[i].CreateRect(4).WithOffset(basePoint);
				glyphCollection.Add(new TablePanelColumnsResizeGlyph(vertLines[i].Right, bounds, BehaviorColumnResize));
			}
			for(int i = 0; i < horzLines.Length; i++) {
				var bounds = horzLines[i].CreateRect(4).WithOffset(basePoint);
				glyphCollection.Add(new TablePanelRowsResizeGlyph(horzLines[i].Right, bounds, BehaviorRowResize));
			}
		}
		void FillCommandGlyphs(GlyphCollection glyphCollection, TablePanelGrid grid, Point basePoint) {
			glyphCollection.Add(new TablePanelCommandGlyph(
				XtraLayoutImageCollection.ActionAddColumn, XtraLayoutImageCollection.ActionAddColumnHot,
				SkinProvider, CalculateAddColumnGlyphBounds().WithOffset(basePoint), BehaviorAddColumn));
			glyphCollection.Add(new TablePanelCommandGlyph(
				XtraLayoutImageCollection.ActionAddRow, XtraLayoutImageCollection.ActionAddRowHot,
				SkinProvider, CalculateAddRowGlyphBounds().WithOffset(basePoint), BehaviorAddRow));
		}
		/// <summary>
		/// A column selection uses the column drag behavior; any other kind uses the row drag
		/// behavior. The glyph receives both the whole panel bounds and the selected entity's
		/// bounds.
		/// </summary>
		void FillSelectionGlyphs(GlyphCollection glyphCollection, TablePanelGrid grid, Point basePoint) {
			if(SelectionController.Selection.Kind == TablePanelSelectionKind.Column)
				glyphCollection.Add(new TablePanelEntityDragGlyph(PanelBounds.WithOffset(basePoint), CalculateSelectionGlyphBounds().WithOffset(basePoint), BehaviorColumnDrag));
			else
				glyphCollection.Add(new TablePanelEntityDragGlyph(PanelBounds.WithOffset(basePoint), CalculateSelectionGlyphBounds().WithOffset(basePoint), BehaviorRowDrag));
		}
		/// <summary>
		/// For panel bounds (0,0,200,100) and a 16x16 glyph: add-column sits at (184,16), one glyph
		/// below the top-right corner. Add-row sits at (184,84), one glyph above the bottom-right
		/// corner.
		/// </summary>
		Rectangle CalculateAddColumnGlyphBounds() =>
			PanelBounds.RightTop().CreateRect(CommandGlyphSize).WithOffset(-CommandGlyphSize.Width, CommandGlyphSize.Height);
		Rectangle CalculateAddRowGlyphBounds() =>
			PanelBounds.RightBottom().CreateRect(CommandGlyphSize).WithOffset(-CommandGlyphSize.Width, -CommandGlyphSize.Height);
		/// <summary>
		/// Gives an empty rectangle when the selection has no entity.
		/// </summary>
		Rectangle CalculateSelectionGlyphBounds() => SelectionController.Selection.Entity.Return(x => x.Bounds, Rectangle.Empty);
		protected override XtraLayoutPanelActionListBase CreateActionList() => new TablePanelActionList(this);
		protected override XtraLayoutPanelDragControllerBase CreateDragController() {
			return new TablePanelDragController(LayoutPanel, ServProvider);
		}
		/// <summary>
		/// The event controller sees each message before the base designer handles it.
		/// </summary>
		protected override void WndProc(ref Message msg) {
			eventController?.WndProc(ref msg);
			base.WndProc(ref msg);
		}
		/// <summary>
		/// The event controller is disposed and cleared before the base designer is disposed.
		/// </summary>
		protected override void Dispose() {
			DisposeHelper.Dispose(ref eventController);
			base.Dispose();
			GC.SuppressFinalize(this);
		}
		public TablePanel LayoutPanel => (TablePanel)base.LayoutPanel;
	}
}
