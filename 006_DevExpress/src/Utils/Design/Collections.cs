/*
 * Design-time collection editors for the rows and columns of a table panel. The generic base edits
 * a collection of one entity type. It moves a dragged item to its target's index, creates each new
 * item through a subclass factory, and opens a form that has no Cancel button. Live updates are on
 * and transactions are off, so each edit goes straight into the collection. The two sealed
 * subclasses only choose whether a column or a row is built.
 */
namespace DevExpress.Utils.Design {
	using System;
	using System.Windows.Forms.Design;
	using System.ComponentModel.Design;
	using System.Windows.Forms;
	using DevExpress.Utils.Extensions;
	using DevExpress.Utils.Layout;

	public abstract class TablePanelEntityCollectionEditorBase<TEntity> : DXCollectionEditorBase where TEntity : TablePanelEntity, new() {
		public TablePanelEntityCollectionEditorBase() : base(typeof(TEntity)) { }
		/// <summary>
		/// The item is moved to the target's current index. For example, an item at 3 dropped on
		/// the target at 1 gives Move(3, 1).
		/// </summary>
		protected sealed override void ApplyReorderAction(DevExpress.Utils.Design.Internal.CollectionChangedEventArgs e) {
			int toIndex = CollectionCore.IndexOf(e.TargetItem);
			int currentIndex = CollectionCore.IndexOf(e.Item);
			((DevExpress.Utils.Base.IXtraCollection)(object)CollectionCore).Move(currentIndex, toIndex);
		}
		protected sealed override DXCollectionEditorBaseForm CreateCollectionForm() {
			return new TablePanelEntityCollectionEditorForm(this);
		}
		protected sealed override bool AllowLiveUpdates { get { return true; } }
		protected sealed override bool SupportsTransactions { get { return false; } }
		/// <summary>
		/// The list has a single element, so the add-item choice only offers TEntity.
		/// </summary>
		protected sealed override Type[] CreateNewItemTypes() {
			return typeof(TEntity).YieldArray();
		}
		class TablePanelEntityCollectionEditorForm : DXCollectionEditorBaseForm {
			public TablePanelEntityCollectionEditorForm(DXCollectionEditorBase collectionEditor) : base(collectionEditor) { }
			/// <summary>
			/// Empty on purpose: base.OnFormClosing is not called, so none of the base form's
			/// closing handling runs.
			/// </summary>
			protected override void OnFormClosing(System.Windows.Forms.FormClosingEventArgs e) { }
			protected override bool ShowCancelButton { get { return false; } }
		}
	}
	public sealed class TablePanelColumnCollectionEditor : TablePanelEntityCollectionEditorBase<TablePanelColumn> {
		public TablePanelColumnCollectionEditor() { }
		/// <summary>
		/// itemType is ignored. Every new item comes from the factory, called with a null argument.
		/// </summary>
		protected override object CreateCustomInstance(Type itemType) {
			return TablePanelEntityFactory.CreateColumn(null);
		}
	}
	public sealed class TablePanelRowCollectionEditor : TablePanelEntityCollectionEditorBase<TablePanelRow> {
		public TablePanelRowCollectionEditor() { }
		protected override object CreateCustomInstance(Type itemType) {
			return TablePanelEntityFactory.CreateRow(null);
		}
	}
}
