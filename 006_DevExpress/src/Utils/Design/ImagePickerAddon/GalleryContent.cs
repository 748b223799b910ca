using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils.Svg;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using RibbonGalleryItemEventArgs = DevExpress.XtraBars.Ribbon.Gallery.GalleryItemEventArgs;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	/// <summary>
	/// The image a picked gallery item gives: the image (and the small and large ones where the item has both
	/// sizes), or the vector image.
	/// </summary>
	public class DropImageOptions {
		public Image Image { get; set; }
		public Image SmallImage { get; set; }
		public Image LargeImage { get; set; }
		public SvgImage SvgImage { get; set; }
		public bool IsEmpty { get { return Image == null && SvgImage == null; } }
	}
	/// <summary>
	/// A picked image that can be added to a project's resources: its name, its image, and the file it is saved to.
	/// </summary>
	public interface IImageResource {
		string Name { get; }
		DevExpress.Utils.ImageOptions ImageOptions { get; }
		bool Save(string filePath);
	}
	/// <summary>
	/// A tab of the image picker that shows a control of its own in place of the gallery.
	/// </summary>
	public interface ICustomGalleryContent {
		Control Control { get; }
		void SetSearch(string text);
		IImageResource GetSelectedAsResource();
		event EventHandler DragItemMove;
		event ItemDropEventHandler DragItemDrop;
		event ItemClickEventHandler ItemDoubleClick;
		event ItemClickEventHandler ItemRightClick;
	}
	public interface ISupportCustomGalleryContent {
		ICustomGalleryContent CreateCustomContent();
	}
	/// <summary>
	/// Keeps its settings in a property store between sessions.
	/// </summary>
	public interface ISupportPropertyStore {
		void Store(PropertyStore store);
		void Restore(PropertyStore store);
	}

	/// <summary>
	/// The gallery of the image picker: the items of the current content's storage in a group per category, shown
	/// as the content's filter model and the search text allow; items can be dragged out of it.
	/// </summary>
	class CustomGalleryControlGallery : GalleryControlGallery, IFilterableUI {
		GalleryContentBase content;
		ContentFilterModel filterModel;
		string search = string.Empty;
		GalleryItem pressedItem;
		Point pressedPoint;
		bool dragging;
		public CustomGalleryControlGallery(CustomGalleryControl galleryControl) : base(galleryControl) {
			ItemCheckMode = ItemCheckMode.SingleCheck;
			galleryControl.MouseDown += OnMouseDown;
			galleryControl.MouseMove += OnMouseMove;
			galleryControl.MouseUp += OnMouseUp;
			galleryControl.Paint += OnPaint;
		}
		/// <summary>
		/// The text shown when no item is to be shown.
		/// </summary>
		public string EmptyText { get; set; }
		public bool AllowItemDrag { get; set; }
		public List<string> Suggestions { get; private set; } = new List<string>();
		public event EventHandler DragItemMove;
		public event GalleryItemEventHandler DragItemDrop;
		/// <summary>
		/// An item was checked or unchecked (the item only; it gives no image).
		/// </summary>
		public new event ItemClickEventHandler ItemCheckedChanged;
		protected override void OnItemCheckedChanged(GalleryItem item) {
			base.OnItemCheckedChanged(item);
			if(ItemCheckedChanged != null) ItemCheckedChanged(this, new GalleryItemEventArgs(item, null));
		}
		public void SetContent(GalleryContentBase content) {
			if(this.content == content) return;
			if(filterModel != null) filterModel.FilterChanged -= OnFilterChanged;
			filterModel = null;
			this.content = content;
		}
		public void OnContentChanged(GalleryContentBase oldContent, GalleryContentBase newContent) {
			SetContent(newContent);
			if(newContent == null) Groups.Clear();
		}
		/// <summary>
		/// Fills the gallery from the content's storage once it is loaded (the content's filter model is made
		/// then, from the storage's categories), applies the filter and the search, and calls back.
		/// </summary>
		public void Populate(Action onPopulated) {
			BeginUpdate();
			try {
				Groups.Clear();
				if(content != null && content.Storage.IsLoaded && content.Storage.DataModel != null) {
					if(!content.IsFilterModelInitialized) content.InitFilterModel();
					if(filterModel == null) {
						filterModel = content.GetFilterModel();
						if(filterModel != null) filterModel.FilterChanged += OnFilterChanged;
					}
					foreach(DXImageGalleryCategory category in content.Storage.DataModel.Categories) {
						var group = new CustomGalleryItemGroup { Caption = category.CategoryName, Tag = category };
						foreach(DXImageGalleryItem item in category.Items) {
							if(!item.IsVisible) continue;
							GalleryItem galleryItem = content.CreateGalleryItem(item);
							if(galleryItem != null) group.Items.Add(galleryItem);
						}
						Groups.Add(group);
					}
					ApplyFilter();
					content.Populated = true;
				}
			}
			finally {
				EndUpdate();
			}
			if(onPopulated != null) onPopulated();
		}
		void OnFilterChanged(object sender, EventArgs e) {
			BeginUpdate();
			try { ApplyFilter(); }
			finally { EndUpdate(); }
		}
		void ApplyFilter() {
			foreach(GalleryItemGroup group in Groups) group.Visible = true;
			foreach(GalleryItem item in GetAllItems()) item.Visible = MatchesSearch(item);
			if(filterModel != null) filterModel.Filter(this);
		}
		bool MatchesSearch(GalleryItem item) {
			if(string.IsNullOrEmpty(search)) return true;
			var dxItem = item.Tag as DXImageGalleryItem;
			return dxItem != null ? dxItem.MatchFilter(new FilterOptions(search, DevExpress.Utils.Html.FilterMode.Contains))
				: (item.Caption ?? string.Empty).IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0;
		}
		void IFilterableUI.FilterCategories(Func<DXImageGalleryCategory, bool> isVisible) {
			foreach(GalleryItemGroup group in Groups) {
				var category = group.Tag as DXImageGalleryCategory;
				if(category != null) group.Visible = isVisible(category);
			}
		}
		void IFilterableUI.FilterItems(Func<DXImageGalleryItem, bool> isVisible) {
			foreach(GalleryItem item in GetAllItems()) {
				var dxItem = item.Tag as DXImageGalleryItem;
				if(dxItem != null && item.Visible) item.Visible = isVisible(dxItem);
			}
		}
		public void SetSearch(string text) {
			search = (text ?? string.Empty).Trim();
			UpdateSearch();
		}
		public void UpdateSearch() {
			BeginUpdate();
			try { ApplyFilter(); }
			finally { EndUpdate(); }
		}
		public void SetSuggestion(List<string> suggestData) {
			Suggestions = suggestData ?? new List<string>();
		}
		/// <summary>
		/// The words the search box may suggest: the given ones, else the names of the items shown.
		/// </summary>
		public void UpdateSuggestData() {
			if(Suggestions.Count == 0)
				Suggestions = GetAllItems().Select(i => i.Caption).Where(c => !string.IsNullOrEmpty(c)).Distinct().ToList();
		}
		/// <summary>
		/// Takes the image of the checked item again (its source item may have changed it).
		/// </summary>
		public void UpdateSelected() {
			GalleryItem item = GetCheckedItem();
			if(item != null) UpdateItemImage(item);
		}
		public void UpdateItems() {
			BeginUpdate();
			try {
				foreach(GalleryItem item in GetAllItems()) UpdateItemImage(item);
			}
			finally {
				EndUpdate();
			}
		}
		static void UpdateItemImage(GalleryItem item) {
			var dxItem = item.Tag as DXImageGalleryItem;
			if(dxItem == null) return;
			var svg = dxItem is FontIconGalleryItem ? ((FontIconGalleryItem)dxItem).SvgImage : dxItem.ImageObject as SvgImage;
			if(svg != null) item.ImageOptions.SvgImage = svg;
			else item.ImageOptions.Image = dxItem.ImageObject as Image;
		}
		GalleryItem ItemAt(Point point) {
			ViewInfo.CalcViewInfo(GalleryControl.ClientRectangle);
			var info = ViewInfo.GetItemInfo(point);
			return info == null ? null : info.Item;
		}
		void OnMouseDown(object sender, MouseEventArgs e) {
			dragging = false;
			pressedItem = e.Button == MouseButtons.Left && AllowItemDrag ? ItemAt(e.Location) : null;
			pressedPoint = e.Location;
		}
		void OnMouseMove(object sender, MouseEventArgs e) {
			if(pressedItem == null) return;
			if(!dragging) {
				Size drag = SystemInformation.DragSize;
				dragging = Math.Abs(e.X - pressedPoint.X) > drag.Width / 2 || Math.Abs(e.Y - pressedPoint.Y) > drag.Height / 2;
			}
			if(dragging && DragItemMove != null) DragItemMove(this, EventArgs.Empty);
		}
		void OnMouseUp(object sender, MouseEventArgs e) {
			GalleryItem item = pressedItem;
			bool dropped = dragging;
			pressedItem = null;
			dragging = false;
			if(dropped && item != null && DragItemDrop != null) DragItemDrop(this, new RibbonGalleryItemEventArgs(this, item));
		}
		void OnPaint(object sender, PaintEventArgs e) {
			if(string.IsNullOrEmpty(EmptyText) || GetAllItems().Any(i => i.Visible && i.GalleryGroup.Visible)) return;
			TextRenderer.DrawText(e.Graphics, EmptyText, GalleryControl.Font, GalleryControl.ClientRectangle, SystemColors.GrayText,
				TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
		}
	}
}
