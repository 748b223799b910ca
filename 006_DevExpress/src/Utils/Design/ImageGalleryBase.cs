/*
 * An abstract image picker control that shows a data model's images as a gallery grouped by
 * category, with a checkable category list on the left and a search box above. Child controls are
 * built lazily by their properties, and the constructor triggers that through InitializeComponent.
 * Loading runs through DoLoad, which loads storage once and then fills the category list and
 * gallery groups once. Unchecking a category hides its group. Typing search text hides every group
 * and shows one "Search Result" group, filtered by the checked categories and by image type and
 * size. Checking a gallery item stores it in Options.SelectedItem and raises SelectedItemChanged,
 * which EditValue and GetValues read back.
 */
#pragma warning disable 1591

namespace DevExpress.Utils.Design {
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Drawing;
	using System.Linq;
	using System.Windows.Forms;
	using DevExpress.Utils;
	using DevExpress.Utils.Layout;
	using DevExpress.XtraBars.Ribbon;
	using DevExpress.XtraBars.Ribbon.Gallery;
	using DevExpress.XtraEditors;
	using DevExpress.XtraEditors.Controls;
	 
	/// <summary>
	/// Subclasses supply the storage, data model, options, gallery item creation and extra property
	/// persistence; the base class owns layout, filtering, search and selection.
	/// </summary>
	public abstract class ImageGalleryBase : XtraUserControl, IImageGalleryControl {
		#region Fields
		IContainer components;
		TablePanel panelControl;
		SplitContainerControl splitContainerControl;
		GalleryControl galleryControl;
		SearchControl beSearchBox;
		LabelControl lblCategories;
		OptionsTablePanel panelOptions;
		CheckedListBoxControl categories;
		System.IServiceProvider serviceProvider;
		DXImageGalleryControlOptions options;
		ITopFormOptionsProvider optionsProvider;
		IResourcePickerProvider resourcePicker;
		bool isInitialized;
		/// <summary>
		/// Called from the base constructor, so an override runs before the derived constructor
		/// body and cannot rely on state that body sets.
		/// </summary>
		protected abstract DXImageGalleryControlOptions CreateOptions();
		#endregion End Fields
		#region Abstract
		public abstract ImageGalleryStorage Storage { get; }
		public abstract DXImageGalleryDataModel DataModel { get; }
		protected abstract void SavePropertiesCore(ImagePickerFormPropertyStore store);
		protected abstract void RestorePropertiesCore(ImagePickerFormPropertyStore store);
		/// <summary>
		/// The returned item's Tag must be the DXImageGalleryItem, because visibility updates cast
		/// Tag directly and the checked-changed handler throws when it is not one.
		/// </summary>
		protected abstract GalleryItem CreateGalleryItem(DXImageGalleryItem item);
		#endregion
		#region InitializeComponent
		/// <summary>
		/// The Fill split container is added before the Top panel, so WinForms docks the panel
		/// first and the split container takes the remaining area.
		/// </summary>
		protected virtual void InitializeComponent() {
			Controls.Add(SplitContainerControl);
			Controls.Add(PanelControl);
		}
		/// <summary>
		/// Three auto-sized columns leave column 1 empty as a gap between the label in column 0 and
		/// the search box in column 2; 10-pixel rows pad above and below.
		/// </summary>
		TablePanel PanelControl {
			get {
				if (panelControl == null) {
					panelControl = new TablePanel();
					panelControl.AutoSize = true;
					panelControl.Dock = DockStyle.Top;
					panelControl.Padding = Padding.Empty;
					panelControl.Columns.AddRange(new TablePanelColumn[] {
						new TablePanelColumn(TablePanelEntityStyle.AutoSize, 1),
						new TablePanelColumn(TablePanelEntityStyle.AutoSize, 1),
						new TablePanelColumn(TablePanelEntityStyle.AutoSize, 1) });
					panelControl.Rows.AddRange(new TablePanelRow[] { 
						new TablePanelRow(TablePanelEntityStyle.Absolute, 10),
						new TablePanelRow(TablePanelEntityStyle.AutoSize, 1),
						new TablePanelRow(TablePanelEntityStyle.Absolute, 10) });
					panelControl.Controls.Add(LabelCategories);
					panelControl.SetColumn(LabelCategories, 0);
					panelControl.SetRow(LabelCategories, 1);
					panelControl.SetRowSpan(LabelCategories, 2);
					panelControl.Controls.Add(SearchBox);
					panelControl.SetColumn(SearchBox, 2);
					panelControl.SetRow(SearchBox, 1);
				}
				return panelControl;
			}
		}
		/// <summary>
		/// Panel1 (175 px wide) holds the category options, and Panel2 holds GetMainControl, which
		/// a subclass can override to wrap or replace the gallery.
		/// </summary>
		protected SplitContainerControl SplitContainerControl {
			get {
				if (splitContainerControl == null) {
					splitContainerControl = new SplitContainerControl();
					splitContainerControl.Dock = DockStyle.Fill;
					splitContainerControl.Padding = new Padding(2, 0, 2, 0);
					splitContainerControl.SplitterPosition = 175;
					splitContainerControl.Panel1.Controls.Add(PanelOptions);
					splitContainerControl.Panel2.Controls.Add(GetMainControl());
				}
				return splitContainerControl;
			}
		}
		/// <summary>
		/// The built-in gallery filter is off because search uses its own result group; the
		/// SingleRadio mode set here is replaced in InitializeGallery according to
		/// AllowMultiSelect.
		/// </summary>
		protected GalleryControl Gallery {
			get {
				if (galleryControl == null) {
					galleryControl = CreateGalleryControl();
					galleryControl.Controls.Add(new GalleryControlClient(galleryControl));
					galleryControl.Dock = DockStyle.Fill;
					galleryControl.Gallery.AllowFilter = false;
					galleryControl.Gallery.ItemCheckMode = ItemCheckMode.SingleRadio;
					galleryControl.Gallery.ItemDoubleClick += OnGalleryControlItemDoubleClick;
					galleryControl.Gallery.ItemCheckedChanged += OnGalleryControlGalleryItemCheckedChanged;
				}
				return galleryControl;
			}
		}
		protected virtual GalleryControl CreateGalleryControl() {
			return new GalleryControl();
		}
		protected virtual Control GetMainControl() {
			return Gallery;
		}
		/// <summary>
		/// Button 0 clears the text, and every text change drives the search-mode handling in
		/// OnSearchBoxEditValueChanged.
		/// </summary>
		protected SearchControl SearchBox {
			get {
				if (beSearchBox == null) {
					beSearchBox = new SearchControl();
					beSearchBox.Dock = DockStyle.Right;
					beSearchBox.Width = 200;
					beSearchBox.Properties.ButtonClick += OnSearchBoxButtonClick;
					beSearchBox.EditValueChanged += OnSearchBoxEditValueChanged;
				}
				return beSearchBox;
			}
		}
		protected LabelControl LabelCategories {
			get {
				if (lblCategories == null) {
					lblCategories = new LabelControl();
					lblCategories.Dock = DockStyle.Bottom;
					lblCategories.Margin = new Padding(4, 4, 0, 2);
					lblCategories.Text = "Categories";
				}
				return lblCategories;
			}
		}
		/// <summary>
		/// panelOptions is assigned before InitializeOptions runs, so an override can read
		/// PanelOptions without creating a second panel.
		/// </summary>
		protected OptionsTablePanel PanelOptions {
			get {
				if (panelOptions == null) {
					panelOptions = new OptionsTablePanel();
					panelOptions.Dock = DockStyle.Fill;
					panelOptions.UseSkinIndents = false;
					InitializeOptions();
				}
				return panelOptions;
			}
		}
		protected virtual void InitializeOptions() {
			panelOptions.AddOptions(null, Categories, TablePanelEntityStyle.Relative);
		}
		/// <summary>
		/// The single placeholder row is replaced by InitializeCategories; afterwards row 0 is
		/// always the Select All row, which CheckAllItem and the ItemCheck handler depend on.
		/// </summary>
		protected CheckedListBoxControl Categories {
			get {
				if (categories == null) {
					categories = new CheckedListBoxControl();
					categories.Name = "lbCategories";
					categories.Dock = DockStyle.Fill;
					categories.Items.AddRange(new CheckedListBoxItem[] { new CheckedListBoxItem(null, "SomeCategory", CheckState.Checked) });
					categories.SelectionMode = SelectionMode.MultiExtended;
					categories.ItemCheck += OnCategoryItemCheck;
				}
				return categories;
			}
		}
		#endregion
		#region Constructors
		/// <summary>
		/// Options are created and forced to large DevAV images before layout; layout stays
		/// suspended while InitializeComponent creates all child controls through the lazy
		/// properties.
		/// </summary>
		public ImageGalleryBase() {
			options = CreateOptions();
			ApplyOptionsSettings(options);
			SuspendLayout();
			AutoScaleDimensions = new SizeF(6, 13);
			AutoScaleMode = AutoScaleMode.Font;
			InitializeComponent();
			ResumeLayout(false);
		}
		#endregion
		#region Properties
		protected bool IsLoadGalleryStorage {
			get { return Storage.IsLoaded; }
		}
		protected void LoadGalleryStorage() {
			Storage.Load();
		}
		protected DXImageGalleryControlOptions Options { get { return options; } }
		protected ITopFormOptionsProvider FormOptions { get { return optionsProvider; } }
		protected IImagePickerForm Form { get { return FormOptions as IImagePickerForm; } }
		protected IResourcePickerProvider ResourcePicker { get { return resourcePicker; } }
		/// <summary>
		/// Valid only while row 0 is the Select All row, as InitializeCategories arranges.
		/// </summary>
		protected CheckedListBoxItem CheckAllItem { get { return Categories.Items[0]; } }
		#endregion
		#region Options
		protected virtual void ApplyOptionsSettings(DXImageGalleryControlOptions options) {
			options.UseLargeImages = true;
			options.UseDevAVImages = true;
		}
		#endregion
		#region State store
		/// <summary>
		/// Category check states are stored before the subclass's own properties, and
		/// RestoreProperties reads them in the same order.
		/// </summary>
		public void SaveProperties(ImagePickerFormPropertyStore store) {
			store.AddCheckedListBox(this, Categories);
			SavePropertiesCore(store);
		}
		/// <summary>
		/// After the checks are restored, group visibility and the Select All state are re-derived
		/// from them so the gallery matches the list.
		/// </summary>
		public void RestoreProperties(ImagePickerFormPropertyStore store) {
			store.RestoreCheckedListBox(this, Categories);
			RestorePropertiesCore(store);
			UpdateGalleryGroupsVisibility();
			UpdateCheckAllItem();
		}
		#endregion
		#region Init
		/// <summary>
		/// Loads here only for synchronous forms; with no options provider, or an async one, the
		/// host must call DoLoad itself.
		/// </summary>
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			if (FormOptions != null && !FormOptions.IsAsync) {
				DoLoad();
			}
		}
		/// <summary>
		/// Repeated calls are cheap: storage loads only while not yet loaded, and Initialize builds
		/// the gallery only once.
		/// </summary>
		public void DoLoad() {
			LoadGalleryStorageIfNecessary();
			Initialize();
		}
		protected void LoadGalleryStorageIfNecessary() {
			if (!IsLoadGalleryStorage)
				LoadGalleryStorage();
		}
		protected bool IsInitialized { get { return isInitialized; } }
		/// <summary>
		/// Skipped in the designer; the flag keeps later DoLoad calls from adding duplicate
		/// categories and groups.
		/// </summary>
		protected virtual void Initialize() {
			if (DesignMode || isInitialized)
				return;
			InitializeCore();
			isInitialized = true;
		}
		protected virtual void InitializeCore() {
			InitializeCategories();
			InitializeGallery();
		}
		/// <summary>
		/// InitializeGallery and EditValue dereference the options provider without a null check,
		/// so this must be called before DoLoad; the resource picker is disposed with this control.
		/// </summary>
		public void InitServices(IServiceProvider serviceProvider, IResourcePickerProvider defaultResPickerSvcProvider, ITopFormOptionsProvider optionsProvider) {
			this.serviceProvider = serviceProvider;
			resourcePicker = defaultResPickerSvcProvider;
			this.optionsProvider = optionsProvider;
		}
		void InitializeCategories() {
			Categories.BeginUpdate();
			try {
				Categories.Items.Clear();
				// The Select All row's value is 0, not a category, so every filter that keeps only
				// DXImageGalleryCategory values skips it.
				Categories.Items.Add(new CheckedListBoxItem() { CheckState = CheckState.Checked, Description = "Select All", Value = 0 }, true);
				foreach (DXImageGalleryCategory category in DataModel.Categories)
					Categories.Items.Add(category, category.ToString(), CheckState.Checked, true);
			} finally {
				Categories.EndUpdate();
			}
		}
		/// <summary>
		/// Each category becomes a group whose Tag is the category, which FindGroupByCategory later
		/// matches by reference. Items are filtered by type and size, groups left empty are hidden,
		/// and a stored selection is re-checked, all within one update batch.
		/// </summary>
		void InitializeGallery() {
			Gallery.Gallery.BeginUpdate();
			try {
				// Multiple mode when the form allows multi-select, otherwise SingleCheck.
				Gallery.Gallery.ItemCheckMode = FormOptions.AllowMultiSelect ? ItemCheckMode.Multiple : ItemCheckMode.SingleCheck;
				Gallery.Gallery.ScaleImages = DefaultBoolean.False;
				foreach (DXImageGalleryCategory category in DataModel.Categories) {
					GalleryItemGroup group = new GalleryItemGroup() { Caption = category.CategoryName, Tag = category };
					Gallery.Gallery.Groups.Add(group);
					foreach (DXImageGalleryItem item in category.Items) {
						GalleryItem iconGalleryItem = CreateGalleryItem(item);
						group.Items.Add(iconGalleryItem);
					}
				}
				UpdateGalleryItemsVisibility();
				CheckEmptyGroups();
				RestoreSelectedItemIfNecessary();
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		/// <summary>
		/// Only hides groups; a hidden group becomes visible again only through
		/// UpdateGalleryGroupsVisibility.
		/// </summary>
		protected void CheckEmptyGroups() {
			Gallery.Gallery.BeginUpdate();
			try {
				foreach (GalleryItemGroup group in Gallery.Gallery.Groups) {
					if (!group.HasVisibleItems())
						group.Visible = false;
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		protected void RestoreSelectedItemIfNecessary() {
			if (Options.SelectedItem == null)
				return;
			// Matching is by group caption equal to the category name and item caption equal to
			// the item name; with duplicates the first match wins.
			GalleryItem item = Gallery.Gallery.Groups.Where(g => g.Caption == Options.SelectedItem.CategoryName).SelectMany(g => g.Items).Where(i => i.Caption == Options.SelectedItem.Name).FirstOrDefault();
			Gallery.Gallery.SetItemCheck(item, true);
		}
		protected void UpdateCheckAllItem() {
			List<object> values = Categories.Items.GetCheckedValues();
			// No checked rows at all means Select All shows unchecked.
			if (values.Count == 0) {
				CheckAllItem.CheckState = CheckState.Unchecked;
				return;
			}
			// Drops a leading non-category entry so that only category values are counted. The comparison
			// with Items.Count - 1 excludes the Select All row. With 5 categories (6 rows), 5
			// checked gives Checked and 3 gives Indeterminate.
			if (!(values[0] is DXImageGalleryCategory)) {
				values.RemoveAt(0);
			}
			CheckAllItem.CheckState = values.Count == Categories.Items.Count - 1 ? CheckState.Checked : CheckState.Indeterminate;
		}
		#endregion
		#region GalleryUpdate
		/// <summary>
		/// The gallery uses 32x32 unless small images are on and large images are off, which gives
		/// 16x16. With the constructor's defaults (UseLargeImages true), it stays 32x32.
		/// </summary>
		Size GetGalleryItemSize() {
			Size size = new Size(32, 32);
			if (Options.UseSmallImages && !Options.UseLargeImages) {
				size = new Size(16, 16);
			}
			return size;
		}
		private void UpdateGalleryItemsVisibilityCore(GalleryItemGroup group) {
			foreach (GalleryItem item in group.Items) {
				// Relies on CreateGalleryItem having stored the data item in Tag.
				DXImageGalleryItem imageGalleryItem = (DXImageGalleryItem)item.Tag;
				item.Visible = CheckItemVisibility(imageGalleryItem);
			}
		}
		/// <summary>
		/// Any item type not listed falls through to the Colored rule.
		/// </summary>
		bool IsMatchByType(DXImageGalleryItem gi) {
			switch (gi.ItemType) {
				case DXImageGalleryItemType.GrayScaled:
					return Options.UseGrayScaledImages;
				case DXImageGalleryItemType.Office2013:
					return Options.UseOffice2013Images;
				case DXImageGalleryItemType.DevAV:
					return Options.UseDevAVImages;
				default:
				case DXImageGalleryItemType.Colored:
					return Options.UseColoredImages;
			}
		}
		/// <summary>
		/// Compares Tag by reference with the category instance stored in InitializeGallery;
		/// returns null when no group matches.
		/// </summary>
		GalleryItemGroup FindGroupByCategory(DXImageGalleryCategory category) {
			foreach (GalleryItemGroup group in Gallery.Gallery.Groups) {
				if (group.Tag == category) {
					return group;
				}
			}
			return null;
		}
		protected bool CheckItemVisibility(DXImageGalleryItem gi) {
			return IsMatchBySize(gi) && IsMatchByType(gi);
		}
		protected bool IsMatchBySize(DXImageGalleryItem gi) {
			if (gi.ItemSize == DXImageGalleryItemSize.Small) {
				return Options.UseSmallImages;
			}
			return Options.UseLargeImages;
		}
		#endregion
		#region EventsHandlers
		/// <summary>
		/// A click on Select All, or any click while searching, changes no group directly; in
		/// search mode the result group is rebuilt from the now-checked categories. Otherwise the
		/// clicked category's group is shown or hidden, empty groups are re-hidden and Select All
		/// is recomputed.
		/// </summary>
		void OnCategoryItemCheck(object sender, XtraEditors.Controls.ItemCheckEventArgs e) {
			if (IsSearchMode || e.Index == 0) {
				if (e.Index == 0) {
					UpdateCheckStateCategories(e.State);
				}
				if (IsSearchMode) {
					UpdateSearchResult(SearchResultGroup, SearchBox.Text);
					UpdateCheckAllItem();
				}
				return;
			}
			CheckedListBoxControl categoryList = (CheckedListBoxControl)sender;
			DXImageGalleryCategory category = (DXImageGalleryCategory)categoryList.Items[e.Index].Value;
			UpdateGalleryGroupVisibility(category, e.State);
			CheckEmptyGroups();
			UpdateCheckAllItem();
		}
		void UpdateCheckStateCategories(CheckState state) {
			Gallery.Gallery.BeginUpdate();
			try {
				// An indeterminate Select All state is left as is, so partial selections stay
				// untouched.
				if (state == CheckState.Indeterminate) {
					return;
				}
				if (state == CheckState.Checked) {
					Categories.CheckAll();
				} else {
					Categories.UnCheckAll();
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		void UpdateGalleryGroupVisibility(DXImageGalleryCategory category, CheckState checkState) {
			Gallery.Gallery.BeginUpdate();
			try {
				GalleryItemGroup group = FindGroupByCategory(category);
				if (group != null) {
					// Only Checked shows the group; Unchecked and Indeterminate hide it.
					group.Visible = checkState == CheckState.Checked;
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		protected void UpdateGalleryItemsVisibility() {
			Gallery.Gallery.BeginUpdate();
			try {
				EnsureImageSizeCore();
				foreach (GalleryItemGroup group in Gallery.Gallery.Groups) {
					UpdateGalleryItemsVisibilityCore(group);
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		void EnsureImageSizeCore() {
			Gallery.Gallery.ImageSize = GetGalleryItemSize();
		}
		/// <summary>
		/// Text going from empty to non-empty enters search mode and builds the result group; going
		/// back to empty leaves it; non-empty to non-empty rebuilds the results. A null EditValue
		/// counts as empty.
		/// </summary>
		void OnSearchBoxEditValueChanged(object sender, EventArgs e) {
			ButtonEdit search = sender as ButtonEdit;
			string searchString = (string)search.EditValue;
			if (ShouldShowSearchResult(searchString)) {
				IsSearchMode = true;
				ShowSearchResultGroup(searchString);
				return;
			}
			if (ShouldHideSearchResult(searchString)) {
				IsSearchMode = false;
				HideSearchResultGroup();
				return;
			}
			if (ShouldUpdateSearchResult(searchString)) {
				UpdateSearchResult(SearchResultGroup, searchString);
			}
		}
		private void OnSearchBoxButtonClick(object sender, ButtonPressedEventArgs e) {
			if (e.Button.Index != 0)
				return;
			// Clearing the text raises EditValueChanged, which leaves search mode.
			SearchBox.Text = string.Empty;
		}
		/// <summary>
		/// Double-clicking checks the item, then applies changes through an ImageEditorFormBase
		/// parent, or else closes any other parent form with OK after a 200 ms delay.
		/// </summary>
		private void OnGalleryControlItemDoubleClick(object sender, GalleryItemClickEventArgs e) {
			e.Item.Checked = true;
			Form parentForm = FindForm();
			var dialogBase = parentForm as ImageEditorFormBase;
			if (dialogBase != null) {
				dialogBase.PerformApplyChanges();
			} else if (parentForm != null) {
				DXImageEditorUtils.PostponedCall(state => ((Form)state).DialogResult = DialogResult.OK, parentForm, 200);
			}
		}
		private void OnGalleryControlGalleryItemCheckedChanged(object sender, GalleryItemEventArgs e) {
			DXImageGalleryItem selectedItem = e.Item.Tag as DXImageGalleryItem;
			if (selectedItem == null) {
				throw new InvalidControlSettingsException("Wrong initialized gallery item");
			}
			// Unchecking clears the stored selection and notifies listeners with null.
			if (e.Item.Checked) {
				Options.SelectedItem = selectedItem;
				RaiseSelectedItemChanged(selectedItem);
			} else {
				Options.SelectedItem = null;
				RaiseSelectedItemChanged(null);
			}
		}
		#endregion
		#region Search
		protected bool IsSearchMode { get; private set; }
		protected GalleryItemGroup SearchResultGroup { get; private set; }
		/// <summary>
		/// Every category group is hidden and a new result group is appended; it stays until
		/// HideSearchResultGroup removes it.
		/// </summary>
		void ShowSearchResultGroup(string searchString) {
			Gallery.Gallery.BeginUpdate();
			try {
				foreach (GalleryItemGroup group in Gallery.Gallery.Groups) {
					group.Visible = false;
				}
				SearchResultGroup = CreateSearchResultGroup(searchString);
				Gallery.Gallery.Groups.Add(SearchResultGroup);
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		void HideSearchResultGroup() {
			Gallery.Gallery.BeginUpdate();
			try {
				// The result group is removed first; its Tag is null, like the Select All row's
				// category value, so FindGroupByCategory could otherwise match it while visibility
				// is re-applied.
				Gallery.Gallery.Groups.Remove(SearchResultGroup);
				UpdateGalleryGroupsVisibility();
				UpdateGalleryItemsVisibility();
				SearchResultGroup = null;
				CheckEmptyGroups();
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		protected void UpdateGalleryGroupsVisibility() {
			Gallery.Gallery.BeginUpdate();
			try {
				foreach (CheckedListBoxItem item in Categories.Items) {
					var category = item.Value as DXImageGalleryCategory;
					UpdateGalleryGroupVisibility(category, item.CheckState);
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
		}
		/// <summary>
		/// Sets the image size, clears the group, filters the data model by the search text and the
		/// checked category names, then keeps only items matching the current type and size
		/// options. The same group instance is returned so callers can chain it.
		/// </summary>
		protected GalleryItemGroup UpdateSearchResult(GalleryItemGroup group, string searchString) {
			EnsureImageSizeCore();
			Gallery.Gallery.BeginUpdate();
			try {
				group.Items.Clear();
				List<DXImageGalleryItem> result = DataModel.ApplyFilter(new FilterOptions(searchString), GetCheckedCategoriesList());
				foreach (DXImageGalleryItem item in result) {
					if (IsMatchPostFilter(item)) {
						group.Items.Add(CreateGalleryItem(item));
					}
				}
			} finally {
				Gallery.Gallery.EndUpdate();
			}
			return group;
		}
		List<string> GetCheckedCategoriesList() {
			List<object> list = Categories.Items.GetCheckedValues();
			// The Select All value 0 is dropped, leaving only category names as produced by
			// ToString.
			return list.Where(obj => obj is DXImageGalleryCategory).Select(obj => obj.ToString()).ToList();
		}
		bool IsMatchPostFilter(DXImageGalleryItem item) {
			// The same test as CheckItemVisibility, so search results respect the same type and
			// size options as the category view.
			return IsMatchByType(item) && IsMatchBySize(item);
		}
		GalleryItemGroup CreateSearchResultGroup(string searchString) {
			GalleryItemGroup group = new GalleryItemGroup() { Caption = "Search Result" };
			return UpdateSearchResult(group, searchString);
		}
		private bool ShouldShowSearchResult(string searchString) {
			if (IsSearchMode)
				return false;
			return !string.IsNullOrEmpty(searchString);
		}
		private bool ShouldHideSearchResult(string searchString) {
			if (!IsSearchMode)
				return false;
			return string.IsNullOrEmpty(searchString);
		}
		private bool ShouldUpdateSearchResult(string searchString) {
			return IsSearchMode && !string.IsNullOrEmpty(searchString);
		}
		#endregion
		#region IImageGalleryControl
		/// <summary>
		/// Null while nothing is selected; the Form resource type returns the item's image object,
		/// and other types return the resource picker editor's current value.
		/// </summary>
		public virtual object EditValue {
			get {
				DXImageGalleryItem item = Options.SelectedItem;
				if (item == null) return null;
				if (FormOptions.ResourceType == DXImageGalleryResourceType.Form)
					return item.ImageObject;
				return ResourcePicker.EditorView.EditValue;
			}
		}
		/// <summary>
		/// Runs lazily on enumeration. With no checked gallery items but a stored selection, that
		/// selection is yielded; checked items hidden by filtering are skipped.
		/// </summary>
		public IEnumerable<object> GetValues() {
			List<GalleryItem> items = Gallery.Gallery.GetCheckedItems();
			if (items.Count == 0 && Options.SelectedItem != null) {
				yield return Options.SelectedItem;
			}
			foreach (GalleryItem item in items) {
				if (item.Visible) {
					yield return (DXImageGalleryItem)item.Tag;
				}
			}
		}
		public event GallerySelectedItemChanged SelectedItemChanged;
		/// <summary>
		/// Listeners receive null when the selection is cleared.
		/// </summary>
		protected void RaiseSelectedItemChanged(DXImageGalleryItem item) {
			if (SelectedItemChanged != null) {
				SelectedItemChanged(this, item);
			}
		}
		#endregion
		#region IImageGalleryControl2
		StandaloneGallery IImageGalleryControl.GalleryControl { get { return Gallery.Gallery; } }
		#endregion
		/// <summary>
		/// Disposes the resource picker passed to InitServices along with this control.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing) {
				if (resourcePicker != null)
					resourcePicker.Dispose();
				if (components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
		}
		#region IImageGalleryControl Members
		IAsyncResult IImageGalleryControl.BeginInvoke(Delegate method) {
			return BeginInvoke(method);
		}
		bool IImageGalleryControl.Visible {
			get { return Visible; }
			set { Visible = value; }
		}
		#endregion
		#region OptionsPanel
		/// <summary>
		/// A single relative-width column where each added control takes a new bottom row, in call
		/// order.
		/// </summary>
		protected sealed class OptionsTablePanel : TablePanel {
			public OptionsTablePanel() {
				Padding = Margin = Padding.Empty;
				Columns.Add(
					new TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 1f));
			}
			/// <summary>
			/// An optional label takes an auto-sized row above the options control, whose row uses
			/// the given style and height.
			/// </summary>
			public void AddOptions(Control label, Control options, TablePanelEntityStyle style, float height = 1f) {
				if (label != null) {
					label.Padding = Padding.Empty;
					label.Margin = new Padding(2, 6, 0, 2);
					AddOptionsCore(label, TablePanelEntityStyle.AutoSize, 1f);
				}
				if (options != null) {
					options.Padding = Padding.Empty;
					options.Margin = Padding.Empty;
					AddOptionsCore(options, style, height);
				}
			}
			public void AddOptionsCore(Control control, TablePanelEntityStyle style, float height) {
				Rows.Add(new TablePanelRow(style, height));
				Controls.Add(control);
				SetColumn(control, 0);
				// Rows.Count - 1 is the row just added; on an empty panel, a label goes to row 0
				// and its options control to row 1.
				SetRow(control, Rows.Count - 1);
			}
		}
		#endregion
	}
}
