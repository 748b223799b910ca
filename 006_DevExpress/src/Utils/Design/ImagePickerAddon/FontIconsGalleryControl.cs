/*
 * Hosts the font icon gallery above a footer with a color selector, and passes the gallery's drag,
 * drop, double-click and right-click events on to its own subscribers. Each event carries
 * DropImageOptions that the content fills in. The icon data lives in the shared
 * FontIconsGalleryStorage.Default. If that storage is not loaded yet, it is loaded asynchronously
 * and the gallery is repopulated on the UI thread once loading completes. Checking an item moves
 * its color into the selector. Changing the color recolors either the checked item or, when no
 * font icon item is checked, every item in storage.
 */
using System;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public partial class FontIconsGalleryControl : DevExpress.XtraEditors.XtraUserControl, ICustomGalleryContent {
		/// <summary>
		/// This field is assigned only by the content constructor, and GetDropImageOptions depends
		/// on it.
		/// </summary>
		GalleryContentBase content;

		public FontIconsGalleryControl() {
			InitializeComponent();
			this.Gallery.EmptyText = String.Empty;
			this.Gallery.AllowItemDrag = true;
			this.Gallery.ScrollMode = GalleryScrollMode.ByAnyMouseWheel;
			this.Gallery.DragItemMove += (s, e) => { RaiseDragItemMove(); };
			// Drop, double-click and right-click each wrap the gallery item together with freshly
			// built drop options. A drag move carries no item.
			this.Gallery.DragItemDrop += (s, e) => { RaiseDragItemDrop(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item))); };
			this.Gallery.ItemDoubleClick += (s, e) => { RaiseItemDoubleClick(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item))); };
			this.Gallery.ItemRightClick += (s, e) => { RaiseItemRightClick(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item))); };
			this.Gallery.ItemCheckedChanged += OnSelectedItemChanged;
			this.ColorSelector.ColorChanged += OnSelectedColorChanged;
		}

		public FontIconsGalleryControl(GalleryContentBase content)
			: this() {
			this.content = content;
			// The content has to be set before Populate, because the gallery builds its items from
			// it.
			this.Gallery.SetContent(content);
			LoadStorage();
			this.Gallery.Populate(null);
			// When the storage is already loaded, the search is applied now. Otherwise
			// OnLoadCompleteCore applies it after loading.
			if(Storage.IsLoaded) this.Gallery.UpdateSearch();
		}

		public event EventHandler DragItemMove;
		public event ItemDropEventHandler DragItemDrop;
		public event ItemClickEventHandler ItemDoubleClick;
		public event ItemClickEventHandler ItemRightClick;

		void RaiseDragItemMove() {
			if(DragItemMove != null) DragItemMove(this, EventArgs.Empty);
		}
		void RaiseDragItemDrop(GalleryItemEventArgs e) {
			if(DragItemDrop != null) DragItemDrop(this, e);
		}
		void RaiseItemDoubleClick(GalleryItemEventArgs e) {
			if(ItemDoubleClick != null) ItemDoubleClick(this, e);
		}
		void RaiseItemRightClick(GalleryItemEventArgs e) {
			if(ItemRightClick != null) ItemRightClick(this, e);
		}

		private DevExpress.Utils.Design.FontIconsColorControl ColorSelector { get { return this.footer.colorSelector; } }
		/// <summary>
		/// Moves the checked item's color into the selector. Items that are not font icons pass an
		/// empty name instead.
		/// </summary>
		private void OnSelectedItemChanged(object sender, GalleryItemEventArgs e) {
			string colorName = string.Empty;
			var fiItem = e.Item.Tag as FontIconGalleryItem;
			if(fiItem != null)
				colorName = fiItem.ColorName;
			ColorSelector.SetColor(colorName);
		}
		private void OnSelectedColorChanged(object sender, EventArgs e) {
			var item = this.Gallery.GetCheckedItem();
			var fItem = item == null ? null : item.Tag as FontIconGalleryItem;
			// Only the checked font icon is recolored, and then only that item is redrawn.
			if(fItem != null) {
				fItem.ColorName = this.footer.colorSelector.GetColorName();
				fItem.ColorHexValue = this.footer.colorSelector.GetColorHexValue();
				// BuildResultIcon reads the color fields, so ColorName and ColorHexValue must be
				// set before it runs.
				fItem.UpdateImage(ImagePickerGalleryFontIconPage.BuildResultIcon(fItem));
				this.Gallery.UpdateSelected();
			}
			else {
				// No font icon is checked, so the chosen color is applied to every item in the
				// shared storage, and all items are redrawn afterwards.
				var colorName = this.ColorSelector.GetColorName();
				var hexValue = this.footer.colorSelector.GetColorHexValue();
				foreach(var itemBase in this.Storage.DataModel.AllItems) {
					var fItems = itemBase as FontIconGalleryItem;
					fItems.ColorName = colorName;
					fItems.ColorHexValue = hexValue;
					fItems.UpdateImage(ImagePickerGalleryFontIconPage.BuildResultIcon(fItems));
				}
				this.Gallery.UpdateItems();
			}
		}

		private DropImageOptions GetDropImageOptions(GalleryItem galleryItem) {
			// A new options object is filled by the content on each event, so subscribers never
			// share a single instance.
			DropImageOptions result = new DropImageOptions();
			content.GetResultImage(result, galleryItem);
			return result;
		}

		IImageResource ICustomGalleryContent.GetSelectedAsResource() {
			GalleryItem galleryItem = this.Gallery.GetCheckedItem();
			var fiItem = galleryItem == null ? null : galleryItem.Tag as FontIconGalleryItem;
			// Returns null when nothing is checked or when the checked item is not a font icon.
			if(fiItem != null)
				return new SvgGalleryContent.SvgGalleryItemAsResource(fiItem);
			else
				return null;
		}

		CustomGalleryControlGallery Gallery { get { return this.customGalleryControl1.Gallery as CustomGalleryControlGallery; } }

		#region ICustomGalleryContent
		Control ICustomGalleryContent.Control { get { return this; } }
		/// <summary>
		/// This is the same shared instance the content returns, so the gallery and this control
		/// always see the same items and load state.
		/// </summary>
		FontIconsGalleryStorage Storage { get { return FontIconsGalleryStorage.Default; } }

		void LoadStorage() {
			if(!Storage.IsLoaded) {
				// The subscription comes before LoadAsync, so a completion raised while the call
				// is still running is not missed.
				Storage.LoadComplete += OnLoadComplete;
				Storage.LoadAsync();
			}
		}
		void OnLoadComplete(object sender, EventArgs e) {
			// The handler unsubscribes first, because the storage is shared and outlives this
			// control. That makes the handler run once.
			Storage.LoadComplete -= OnLoadComplete;
			if(IsDisposed) return;
			// Without a handle nothing can be posted yet, so the update waits for the handle.
			if(!IsHandleCreated) {
				HandleCreated += OnHandleCreatedAfterLoad;
				// The handle may have been created between the first check and the subscription.
				// If so, the handler is removed again and the code falls through to BeginInvoke.
				if(!IsHandleCreated) return;
				HandleCreated -= OnHandleCreatedAfterLoad;
			}
			// BeginInvoke posts the refresh to the thread that owns the handle, whichever thread
			// raised LoadComplete.
			BeginInvoke(new Action(OnLoadCompleteCore));
		}
		/// <summary>
		/// HandleCreated is raised on the control's own thread, so the refresh runs directly
		/// without posting.
		/// </summary>
		void OnHandleCreatedAfterLoad(object sender, EventArgs e) {
			HandleCreated -= OnHandleCreatedAfterLoad;
			OnLoadCompleteCore();
		}
		void OnLoadCompleteCore() {
			// Items are rebuilt before the search is reapplied, so the current search text filters
			// the newly loaded set.
			Gallery.Populate(null);
			Gallery.UpdateSearch();
		}
		void ICustomGalleryContent.SetSearch(string text) {
			this.Gallery.SetSearch(text);
		}
		#endregion
	}
}
