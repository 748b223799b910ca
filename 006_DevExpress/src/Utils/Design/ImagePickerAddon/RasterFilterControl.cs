/*
 * Filter panel with two checked lists. The first holds the storage's categories behind a leading
 * "Select All" entry. The second holds one collection entry for each DXImageGalleryItemType value.
 * Each entry wraps the RasterContentFilterModel, and setting its Checked property passes the
 * change to the model as category visibility or as showing or hiding a collection. The Select All
 * entry sets every category inside BeginUpdate/EndUpdate. Its own state is recounted after each
 * category check, without going back through the model.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public partial class RasterFilterControl : DevExpress.XtraEditors.XtraUserControl, IFilterControl {

		/// <summary>
		/// Stays null until InitControl runs, and the ItemCheck handler checks for that.
		/// </summary>
		private FilterSelectAllItem selectAllItem;
		public RasterFilterControl() {
			InitializeComponent();
			this.checkedListCategories.DisplayMember = "Caption";
			// Check boxes are bound to FilterItem.Checked, so clicking one goes through its setter
			// and from there to OnCheckedChanged.
			this.checkedListCategories.CheckMember = "Checked";
			this.checkedListCategories.CheckOnClick = true;
			this.checkedListCategories.ShowFocusRect = false;
			// Only the category list needs this handler, because only that list has a Select All
			// entry to keep in step.
			this.checkedListCategories.ItemCheck += new DevExpress.XtraEditors.Controls.ItemCheckEventHandler(CheckedListBoxControl1_ItemCheck);
			this.checkedListCollections.DisplayMember = "Caption";
			this.checkedListCollections.CheckMember = "Checked";
			this.checkedListCollections.CheckOnClick = true;
			this.checkedListCollections.ShowFocusRect = false;
		}

		#region IFilterControl

		Control IFilterControl.Control { get { return this; } }

		void IFilterControl.InitControl(ContentFilterModel fModel, ImageGalleryStorage storage) {
			// The model is expected to be a RasterContentFilterModel.
			RasterContentFilterModel model = fModel as RasterContentFilterModel;

			List<CategoryFilterItem> items = new List<CategoryFilterItem>();
			foreach(var category in storage.DataModel.Categories) {
				bool isVisible = model.IsCategoryVisible(category);
				items.Add(new CategoryFilterItem(model, category, isVisible));
			}
			this.selectAllItem = new FilterSelectAllItem(model, items, "Select All");
			// A new list puts Select All first, followed by the categories in storage order.
			this.checkedListCategories.DataSource = new List<CategoryFilterItem>(){ selectAllItem }.Concat(items).ToList();

			var collectionItems = new List<CollectionFilterItem>();
			// Every enum value gets an entry, checked when the model's ItemTypes already contains
			// it.
			foreach(DXImageGalleryItemType collectionType in Enum.GetValues(typeof(DXImageGalleryItemType))) {
				bool isVisible = model.ItemTypes.Contains(collectionType);
				collectionItems.Add(new CollectionFilterItem(model, collectionType, isVisible));
			}

			this.checkedListCollections.DataSource = collectionItems;
		}

		#endregion IFilterControl

		private void CheckedListBoxControl1_ItemCheck(object sender, XtraEditors.Controls.ItemCheckEventArgs e) {
			if(this.selectAllItem != null) {
				// UpdateState writes the field directly, so it never triggers a cascade. Refresh
				// redraws the Select All check box.
				selectAllItem.UpdateState();
				this.checkedListCategories.Refresh();
			}
		}

		#region FilterItem

		class FilterItem {

			protected ContentFilterModel _filterModel;
			protected bool _checked;

			public object Obj { get; private set; }
			public string Caption { get; protected set; }


			public FilterItem(ContentFilterModel filterModel, object obj, bool initialCheck) {
				_filterModel = filterModel;
				_checked = initialCheck;
				Obj = obj;
				// "Empty" is the default caption, and subclasses replace it.
				Caption = "Empty";
			}

			public bool Checked {
				get {
					return _checked;
				}
				set {
					// Unchanged values return early, so Select All does not call the model again
					// for items that already match.
					if(_checked == value) {
						return;
					}
					_checked = value;
					OnCheckedChanged();
				}
			}
			protected virtual void OnCheckedChanged() {
			}
		}

		class CategoryFilterItem : FilterItem {
			public CategoryFilterItem(ContentFilterModel filterModel, DXImageGalleryCategory category, bool initialCheck)
				: base(filterModel, category, initialCheck) {
				Caption = this.Category != null ? this.Category.CategoryName : this.Caption;
			}
			public DXImageGalleryCategory Category { get { return this.Obj as DXImageGalleryCategory; } }

			protected override void OnCheckedChanged() {
				// A null category here means the Select All entry, and it never calls
				// SetVisibility.
				if(this.Category != null) {
					_filterModel.SetVisibility(this.Category, this.Checked);
				}
			}

		}

		class CollectionFilterItem : FilterItem {
			public CollectionFilterItem(RasterContentFilterModel filterModel, DXImageGalleryItemType itemType, bool initialCheck)
				: base(filterModel, itemType, initialCheck) {
				Caption = this.ItemType.ToString();
			}
			public DXImageGalleryItemType ItemType { get { return (DXImageGalleryItemType)this.Obj; } }
			RasterContentFilterModel FilterModel { get { return _filterModel as RasterContentFilterModel; } }

			/// <summary>
			/// Checked maps to ShowCollection and unchecked maps to HideCollection for this entry's
			/// item type.
			/// </summary>
			protected override void OnCheckedChanged() {
				if(this.Checked) {
					this.FilterModel.ShowCollection(this.ItemType);
				}
				else {
					this.FilterModel.HideCollection(this.ItemType);
				}
			}

		}

		class FilterSelectAllItem : CategoryFilterItem {
			IList<CategoryFilterItem> _allItems;
			public FilterSelectAllItem(ContentFilterModel filterModel, IList<CategoryFilterItem> allItems, string caption)
				: base(filterModel, null, false) {
				this._allItems = allItems;
				Caption = caption;
				UpdateState();
			}
			protected override void OnCheckedChanged() {
				try {
					// The batch groups the individual category changes into one model update. The
					// finally block ensures EndUpdate runs even if one of them throws.
					_filterModel.BeginUpdate();
					foreach(var item in this._allItems)
						item.Checked = this.Checked;
				}
				finally {
					_filterModel.EndUpdate();
				}
			}

			/// <summary>
			/// Checked only when every category is checked. For example, 3 of 4 checked gives false
			/// and 4 of 4 gives true. An empty list gives 0 == 0, which is true.
			/// </summary>
			public void UpdateState() {
				int countChecked = 0;
				foreach(var item in this._allItems) {
					if(item.Checked) {
						countChecked++;
					}
				}
				this._checked = (_allItems.Count == countChecked);
			}
		}
		#endregion FilterItem
	}
}
