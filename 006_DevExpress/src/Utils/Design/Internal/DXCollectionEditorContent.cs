/*
 * Hosts a collection editor's dialog body: the items listed on the left, a property grid for the
 * selection on the right, and a toolbar to add, remove and reorder items. InternalCollectionHelper
 * keeps the working order of the items as rows whose text is computed on each read. The list box
 * only holds copies of those texts, and RefreshList rebuilds it after every change. Adding and
 * removing run in the same order: the preview control may cancel the change, the rows are changed,
 * the editor gets the new item list through ApplyLiveChanges, the preview is told, and the list is
 * rebuilt with a chosen item selected. Nothing can be added before Initialize has given the
 * content an editor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ItemTypeInfo = DevExpress.Utils.Design.DXCollectionEditorBase.ItemTypeInfo;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// A control that previews the item selected in a collection editor.
	/// </summary>
	public interface IDXCollectionEditorPreviewControl {
		Control Control { get; }
		/// <summary>
		/// Called after an add, a remove or a move. A move comes with the Refresh action.
		/// </summary>
		void OnCollectionChanged(Internal.CollectionChangedEventArgs args);
		/// <summary>
		/// Called before an add or a remove, and setting Cancel stops the change. For an add, Item
		/// is null because the item is not created yet.
		/// </summary>
		void OnCollectionChanging(Internal.CollectionChangingEventArgs args);
		/// <summary>
		/// Called after the property grid changes a value of the selected item.
		/// </summary>
		void OnItemChanged(Internal.PropertyItemChangedEventArgs args);
		void OnSelectedItemChanged(Internal.SelectedItemChangedEventArgs args);
	}
	/// <summary>
	/// The rows of a collection editor's list: each row holds its item in Tag and the text shown.
	/// </summary>
	public class InternalCollectionHelper {
		public interface IDataRepositoryItem {
			object Tag { get; }
			string Text { get; }
		}
		readonly List<IDataRepositoryItem> collection = new List<IDataRepositoryItem>();
		readonly Func<object, string> getText;
		public InternalCollectionHelper(Func<object, string> getText) {
			// Without a text function, a row shows Convert.ToString of its item, which gives an
			// empty string for null.
			this.getText = getText ?? (x => Convert.ToString(x));
		}
		public IEnumerable<IDataRepositoryItem> Collection { get { return collection; } }
		public int Count { get { return collection.Count; } }
		public IDataRepositoryItem this[int index] { get { return collection[index]; } }
		/// <summary>
		/// A new list is built on each read, so changing it does not change the rows.
		/// </summary>
		public IList<object> Items { get { return collection.Select(x => x.Tag).ToList(); } }
		/// <summary>
		/// An item matches only a row holding the same object, because Tag and item are compared as
		/// object references.
		/// </summary>
		public int IndexOf(object item) { return collection.FindIndex(x => x.Tag == item); }
		/// <summary>
		/// Rows are replaced in the given order. The same object given twice becomes two rows, but
		/// IndexOf finds only the first.
		/// </summary>
		public void Reset(IEnumerable<object> items) {
			collection.Clear();
			foreach(object item in items) Add(item);
		}
		public void Add(object item) { collection.Add(new Internal.InternalCollectionHelper.DataRepositoryItem(item, getText)); }
		public void Insert(int index, object item) { collection.Insert(index, new Internal.InternalCollectionHelper.DataRepositoryItem(item, getText)); }
		public bool Remove(object item) {
			int index = IndexOf(item);
			if(index < 0) return false;
			collection.RemoveAt(index);
			return true;
		}
		/// <summary>
		/// The row is taken out and then inserted at to, counted in the shortened list. Moving 0 to
		/// 2 in A, B, C gives B, C, A. An index out of range throws.
		/// </summary>
		public void Move(int from, int to) {
			IDataRepositoryItem row = collection[from];
			collection.RemoveAt(from);
			collection.Insert(to, row);
		}
	}
}
namespace DevExpress.Utils.Design.Internal.InternalCollectionHelper {
	/// <summary>
	/// A row of the collection editor's list; its text is read from the editor each time.
	/// </summary>
	public class DataRepositoryItem : DevExpress.Utils.Design.InternalCollectionHelper.IDataRepositoryItem {
		readonly Func<object, string> getText;
		public DataRepositoryItem(object tag, Func<object, string> getText) {
			Tag = tag;
			this.getText = getText;
		}
		public object Tag { get; private set; }
		/// <summary>
		/// The text is not stored: each read calls getText, so it follows changes to the item and,
		/// with the content's GetText, to its position.
		/// </summary>
		public string Text { get { return getText(Tag); } }
		public override string ToString() { return Text; }
	}
}
namespace DevExpress.Utils.Design.Internal {
	public class CollectionChangedEventArgs : EventArgs {
		public CollectionChangedEventArgs(CollectionChangeAction action, object item, object targetItem) {
			Action = action;
			Item = item;
			TargetItem = targetItem;
		}
		public CollectionChangeAction Action { get; private set; }
		public object Item { get; private set; }
		/// <summary>
		/// For a move: the item before which Item now stands.
		/// </summary>
		public object TargetItem { get; private set; }
	}
	/// <summary>
	/// The inherited Cancel lets the preview control stop the change.
	/// </summary>
	public class CollectionChangingEventArgs : CancelEventArgs {
		public CollectionChangingEventArgs(CollectionChangeAction action, object item) {
			Action = action;
			Item = item;
		}
		public CollectionChangeAction Action { get; private set; }
		public object Item { get; private set; }
	}
	public class PropertyItemChangedEventArgs : EventArgs {
		public PropertyItemChangedEventArgs(object item, string propertyName, object oldValue, object newValue) {
			Item = item;
			PropertyName = propertyName;
			OldValue = oldValue;
			NewValue = newValue;
		}
		public object Item { get; private set; }
		public string PropertyName { get; private set; }
		public object OldValue { get; private set; }
		public object NewValue { get; private set; }
	}
	public class SelectedItemChangedEventArgs : EventArgs {
		public SelectedItemChangedEventArgs(object selectedItem) { SelectedItem = selectedItem; }
		public object SelectedItem { get; private set; }
	}
	/// <summary>
	/// The property grid of the collection editor; the tab strip (with the events tab a list may
	/// add) shows on request.
	/// </summary>
	public class DXCollectionEditorPropertyGrid : PropertyGrid {
		public void ShowTabEvents(bool show) {
			// The toolbar can only be turned on here; passing false leaves it as it was.
			ToolbarVisible = show || ToolbarVisible;
		}
	}
	/// <summary>
	/// The body of the collection editor's dialog: the toolbar (Add, with a menu when several types
	/// can be added, Remove, Up, Down), the list of items with an optional preview under it, and the
	/// property grid of the selected item.
	/// </summary>
	[ToolboxItem(false)]
	public class DXCollectionEditorContent : XtraUserControl {
		DXCollectionEditorBase editor;
		DXCollectionEditorBase.DXCollectionEditorBaseForm form;
		DevExpress.Utils.Design.InternalCollectionHelper helper;
		/// <summary>
		/// Default settings until Initialize, so GetText and the preview calls work before then.
		/// </summary>
		DXCollectionEditorBase.UISettings settings = new DXCollectionEditorBase.UISettings();
		/// <summary>
		/// The types offered by the Add menu. Null entries and entries without a Type are left out.
		/// </summary>
		ItemTypeInfo[] itemTypes = new ItemTypeInfo[0];
		/// <summary>
		/// Set only while AddItem(ItemTypeInfo) runs, so the overridable OnAddButtonClicked knows
		/// which type was chosen.
		/// </summary>
		ItemTypeInfo pendingAddType;
		readonly Dictionary<Type, Image> typeImages = new Dictionary<Type, Image>();
		readonly SplitContainer split;
		readonly ListBox listBox;
		readonly SimpleButton addButton, removeButton, upButton, downButton;
		readonly ContextMenuStrip addMenu;
		readonly DXCollectionEditorPropertyGrid propertyGrid;
		readonly Panel previewPanel;
		/// <summary>
		/// loaded lets OnFirstLoad run once over repeated Initialize calls. updatingList silences
		/// the selection handler while RefreshList rebuilds the list box.
		/// </summary>
		bool loaded, updatingList;

		public DXCollectionEditorContent() {
			// The rows take their text from this control's GetText, so they follow the editor's
			// display text and the index numbering setting.
			helper = new DevExpress.Utils.Design.InternalCollectionHelper(GetText);
			// Panel1 keeps its width when the dialog is resized, and the property grid side takes
			// the change.
			split = new SplitContainer() { Dock = DockStyle.Fill, Size = new Size(700, 400), FixedPanel = FixedPanel.Panel1, SplitterDistance = 280, Name = "split" };
			FlowLayoutPanel toolbar = new FlowLayoutPanel() { Dock = DockStyle.Top, Height = 34, Name = "toolbar" };
			addButton = new SimpleButton() { Name = "addButton", Text = "Add", Width = 70 };
			removeButton = new SimpleButton() { Name = "removeButton", Text = "Remove", Width = 70 };
			upButton = new SimpleButton() { Name = "upButton", Text = "Up", Width = 50 };
			downButton = new SimpleButton() { Name = "downButton", Text = "Down", Width = 50 };
			toolbar.Controls.AddRange(new Control[] { addButton, removeButton, upButton, downButton });
			addMenu = new ContextMenuStrip() { Name = "addMenu" };
			listBox = new ListBox() { Dock = DockStyle.Fill, Name = "listBox", IntegralHeight = false };
			// A height of 0 hides the preview until Initialize finds a preview control.
			previewPanel = new Panel() { Dock = DockStyle.Bottom, Height = 0, Name = "previewPanel" };
			propertyGrid = new DXCollectionEditorPropertyGrid() { Dock = DockStyle.Fill, Name = "propertyGrid", ToolbarVisible = false };
			split.Panel1.Controls.Add(listBox);
			split.Panel1.Controls.Add(previewPanel);
			// The toolbar is added last, so it docks to the top and the preview to the bottom
			// before the list fills what is left.
			split.Panel1.Controls.Add(toolbar);
			split.Panel2.Controls.Add(propertyGrid);
			Controls.Add(split);
			addButton.Click += (s, e) => OnAddButtonClick();
			removeButton.Click += (s, e) => OnRemoveButtonClicked();
			upButton.Click += (s, e) => MoveSelectedItem(-1);
			downButton.Click += (s, e) => MoveSelectedItem(1);
			listBox.SelectedIndexChanged += (s, e) => OnListSelectionChanged();
			propertyGrid.PropertyValueChanged += OnPropertyValueChanged;
		}
		/// <summary>
		/// Fills the content from the editor; the form calls it when it loads.
		/// </summary>
		public void Initialize(DXCollectionEditorBase editor, DXCollectionEditorBase.DXCollectionEditorBaseForm form) {
			this.editor = editor;
			this.form = form;
			settings = editor.GetUISettings();
			listBox.SelectionMode = editor.AllowMultipleSelection ? SelectionMode.MultiExtended : SelectionMode.One;
			// The rows are a copy of the editor's form items. Later changes work on this copy and
			// reach the editor through ApplyLiveChanges.
			helper.Reset(editor.GetFormItems());
			if(settings.PreviewControl != null && settings.PreviewControl.Control != null) {
				// The panel opens only when the settings carry a preview control that has a
				// Control.
				previewPanel.Height = 160;
				settings.PreviewControl.Control.Dock = DockStyle.Fill;
				previewPanel.Controls.Add(settings.PreviewControl.Control);
			}
			if(!loaded) {
				loaded = true;
				OnFirstLoad();
			}
			ItemTypeInfo[] types = form.CreateNewItemTypes();
			// The images are collected first because the menu builder looks them up by type.
			InitMultiColumListViewImageList(types);
			InitializeDropDownButton(types);
			// The first item is selected, or nothing when the collection is empty.
			RefreshList(helper.Count > 0 ? helper[0].Tag : null);
			UpdateUIElementsState();
		}
		protected virtual void OnFirstLoad() { }
		protected DXCollectionEditorBase Editor { get { return editor; } }
		public DXCollectionEditorPropertyGrid PropertyGrid { get { return propertyGrid; } }
		public DevExpress.Utils.Design.InternalCollectionHelper InternalCollectionHelper { get { return helper; } }
		public ListBox ItemsList { get { return listBox; } }
		public SimpleButton AddButton { get { return addButton; } }
		public SimpleButton RemoveButton { get { return removeButton; } }
		/// <summary>
		/// The items in the order shown.
		/// </summary>
		public IList<object> Items { get { return helper.Items; } }
		public virtual bool CanAdd { get { return true; } }
		/// <summary>
		/// With one type to add, whether the Add button adds it at once instead of showing the menu.
		/// </summary>
		protected virtual bool AllowAddButtonSimpleStyle() { return true; }

		#region Items
		public object SelectedItem {
			// With several items selected, SelectedIndex is the first of them. An index outside
			// the rows reads as no selection.
			get { return listBox.SelectedIndex < 0 || listBox.SelectedIndex >= helper.Count ? null : helper[listBox.SelectedIndex].Tag; }
			set {
				int index = helper.IndexOf(value);
				listBox.ClearSelected();
				// A value that is not among the rows leaves nothing selected.
				if(index >= 0) listBox.SelectedIndex = index;
			}
		}
		public object[] SelectedItems {
			// The items come in list order, and indexes past the rows are dropped.
			get { return listBox.SelectedIndices.Cast<int>().Where(i => i < helper.Count).Select(i => helper[i].Tag).ToArray(); }
		}
		string GetText(object item) {
			string text = editor == null ? Convert.ToString(item) : editor.GetItemDisplayText(item);
			// The zero-based position is put in front of the text, so the third item reads "2 - "
			// and then its text. An item not among the rows gets -1.
			if(settings.ShowItemIndexes) text = helper.IndexOf(item) + " - " + text;
			return text;
		}
		void RefreshList(object select) {
			updatingList = true;
			try {
				listBox.BeginUpdate();
				listBox.Items.Clear();
				// The list box holds strings, not items, so list positions match rows by index
				// only. That is why the list is rebuilt after each change of the rows.
				foreach(var row in helper.Collection) listBox.Items.Add(row.Text);
				listBox.EndUpdate();
				int index = select == null ? -1 : helper.IndexOf(select);
				if(index >= 0) listBox.SelectedIndex = index;
			} finally {
				updatingList = false;
			}
			// The selection handler runs once here, after updatingList is cleared. The grid and
			// the preview then follow the new selection, even though its events were silenced
			// during the rebuild.
			OnListSelectionChanged();
		}
		void OnListSelectionChanged() {
			if(updatingList) return;
			object[] selected = SelectedItems;
			// All selected items go to the grid, so with several selected it edits the properties
			// they share.
			propertyGrid.SelectedObjects = selected;
			// The preview is told only the first selected item.
			settings.PreviewControl?.OnSelectedItemChanged(new SelectedItemChangedEventArgs(SelectedItem));
			UpdateUIElementsState();
		}
		/// <summary>
		/// Adds what the editor makes for the type (one item, several or none) after the selected
		/// item, and selects the last one added.
		/// </summary>
		public void AddItem(Type type) {
			// Before Initialize the editor is null and nothing is added.
			if(type == null || editor == null || !CanAdd) return;
			var changing = new CollectionChangingEventArgs(CollectionChangeAction.Add, null);
			settings.PreviewControl?.OnCollectionChanging(changing);
			if(changing.Cancel) return;
			IList<object> created = editor.CreateItems(type);
			if(created.Count == 0) return;
			// New items go after the last selected item, or at the end when nothing is selected.
			// With five items and items 1 and 3 selected, they are inserted from index 4 on.
			int index = listBox.SelectedIndex < 0 ? helper.Count : listBox.SelectedIndices.Cast<int>().Max() + 1;
			foreach(object item in created)
				helper.Insert(index++, item);
			// The editor sees the new order before the preview is told of each item.
			editor.ApplyLiveChanges(Items);
			foreach(object item in created)
				settings.PreviewControl?.OnCollectionChanged(new CollectionChangedEventArgs(CollectionChangeAction.Add, item, null));
			// The last item created ends up selected.
			RefreshList(created[created.Count - 1]);
		}
		public void AddItem(ItemTypeInfo info) {
			pendingAddType = info;
			// The chosen type is parked in pendingAddType for the overridable OnAddButtonClicked.
			// The finally block clears it even if adding throws.
			try {
				OnAddButtonClicked();
			} finally {
				pendingAddType = null;
			}
		}
		public void RemoveItem(object item) {
			var changing = new CollectionChangingEventArgs(CollectionChangeAction.Remove, item);
			settings.PreviewControl?.OnCollectionChanging(changing);
			if(changing.Cancel) return;
			// The index is read before the removal so that the item that moves into the freed
			// place is selected next. When the last one was removed, the new last item is
			// selected: removing index 4 of 5 selects index 3.
			int index = helper.IndexOf(item);
			// An item that is not among the rows changes nothing, and the editor is not told.
			if(!helper.Remove(item)) return;
			editor?.OnItemRemoved(item);
			editor?.ApplyLiveChanges(Items);
			settings.PreviewControl?.OnCollectionChanged(new CollectionChangedEventArgs(CollectionChangeAction.Remove, item, null));
			RefreshList(helper.Count == 0 ? null : helper[Math.Min(index, helper.Count - 1)].Tag);
		}
		public void RemoveSelectedItems() {
			// SelectedItems is an array taken once, so rebuilding the list after each removal does
			// not disturb the loop.
			foreach(object item in SelectedItems) RemoveItem(item);
		}
		/// <summary>
		/// Moves the selected item one place up (-1) or down (1).
		/// </summary>
		public void MoveSelectedItem(int delta) {
			object item = SelectedItem;
			int from = helper.IndexOf(item);
			int to = from + delta;
			// Without a selection, from is -1 and nothing happens. A move past either end does
			// nothing too.
			if(from < 0 || to < 0 || to >= helper.Count) return;
			// The neighbour is read before the move, as it is the item the moved one swaps places
			// with.
			object target = helper[to].Tag;
			helper.Move(from, to);
			// A move is reported as a Refresh action.
			editor?.OnReordered(new CollectionChangedEventArgs(CollectionChangeAction.Refresh, item, target));
			settings.PreviewControl?.OnCollectionChanged(new CollectionChangedEventArgs(CollectionChangeAction.Refresh, item, target));
			RefreshList(item);
		}
		void OnPropertyValueChanged(object sender, PropertyValueChangedEventArgs e) {
			object item = SelectedItem;
			// The property name and the new value are null when the grid gives no changed item or
			// descriptor. Item is the first selected item, even when several are edited at once.
			var args = new PropertyItemChangedEventArgs(item, e.ChangedItem?.PropertyDescriptor?.Name, e.OldValue, e.ChangedItem?.Value);
			editor?.RaiseCollectionItemChanged(args);
			editor?.ApplyLiveChanges(Items);
			settings.PreviewControl?.OnItemChanged(args);
			// The list is rebuilt because the change may alter the item's display text.
			RefreshList(item);
		}
		#endregion

		#region Buttons
		void OnAddButtonClick() {
			// The types come from the form when there is one, else from the list kept by
			// Initialize. With no types the click does nothing.
			ItemTypeInfo[] types = form?.CreateNewItemTypes() ?? itemTypes;
			if(types == null || types.Length == 0) return;
			// A single type adds its item at once. With two or more types, or when the simple
			// style is turned off, the menu drops down under the button's left edge.
			if(types.Length == 1 && AllowAddButtonSimpleStyle()) {
				OnAddButtonClicked();
				return;
			}
			addMenu.Show(addButton, new Point(0, addButton.Height));
		}
		/// <summary>
		/// Adds an item of the type chosen in the menu (or of the first type offered).
		/// </summary>
		protected virtual void OnAddButtonClicked() {
			// Without a chosen type, the first menu type is used. With no types nothing is added.
			ItemTypeInfo info = pendingAddType ?? (itemTypes.Length > 0 ? itemTypes[0] : null);
			if(info != null) AddItem(info.Type);
		}
		protected virtual void OnRemoveButtonClicked() {
			RemoveSelectedItems();
		}
		/// <summary>
		/// Keeps the image of each type, shown in the Add menu.
		/// </summary>
		protected void InitMultiColumListViewImageList(ItemTypeInfo[] types) {
			typeImages.Clear();
			if(types == null) return;
			foreach(ItemTypeInfo info in types)
				if(info != null && info.Type != null && info.Image != null) typeImages[info.Type] = info.Image;
		}
		/// <summary>
		/// Builds the Add menu: one item a type.
		/// </summary>
		protected void InitializeDropDownButton(ItemTypeInfo[] types) {
			// Because entries are dropped before the menu is built, menu items and itemTypes match
			// one to one.
			itemTypes = (types ?? new ItemTypeInfo[0]).Where(x => x != null && x.Type != null).ToArray();
			addMenu.Items.Clear();
			foreach(ItemTypeInfo info in itemTypes) {
				ItemTypeInfo current = info;
				Image image;
				// A type with no image gets a menu item without one, as TryGetValue leaves image
				// null.
				typeImages.TryGetValue(info.Type, out image);
				addMenu.Items.Add(new ToolStripMenuItem(info.GetDisplayName(), image, (s, e) => AddItem(current)));
			}
		}
		protected void UpdateUIElementsState() {
			int index = listBox.SelectedIndex;
			addButton.Enabled = CanAdd && itemTypes.Length > 0;
			// Remove needs a selection and, with an editor, its permission to remove each selected
			// item.
			removeButton.Enabled = index >= 0 && (editor == null || SelectedItems.All(editor.AllowRemove));
			// Up and Down need exactly one selected item. Up also needs it not to be first, and
			// Down not to be last.
			upButton.Enabled = index > 0 && listBox.SelectedIndices.Count == 1;
			downButton.Enabled = index >= 0 && index < helper.Count - 1 && listBox.SelectedIndices.Count == 1;
		}
		#endregion
	}
}
