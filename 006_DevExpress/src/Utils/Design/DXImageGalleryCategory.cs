/*
 * Groups gallery items under a named category, and provides an abstract storage that loads a
 * gallery data model once, either synchronously or on a background task. Categories compare by
 * name alone, so hashed collections treat same-named categories as one. The storage raises
 * LoadStarted, stores the result of LoadCore through SetDataModelCore, then marks itself loaded
 * and raises LoadComplete. Reading DataModel while a background load is still running blocks until
 * that load finishes.
 */
using System;
using System.Collections.Generic;

using DevExpress.Utils.Internal;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// A category of the DXGallery.
	/// </summary>
	public class DXImageGalleryCategory {
		readonly string categoryName;
		readonly List<DXImageGalleryItem> itemList;
		public DXImageGalleryCategory(string categoryName) {
			this.categoryName = categoryName;
			this.itemList = new List<DXImageGalleryItem>();
		}
		public void Sort() {
			Items.Sort(new GalleryItemsComparer());
		}
		public override bool Equals(object obj) {
			DXImageGalleryCategory category = obj as DXImageGalleryCategory;
			// Equality is ordinal and ignores Items, so two categories with the same name are
			// equal whatever they hold; GetHashCode hashes that same name to stay consistent.
			return category != null && string.Equals(CategoryName, category.CategoryName, StringComparison.Ordinal);
		}
		public override int GetHashCode() {
			return CategoryName.GetHashCode();
		}
		public override string ToString() {
			return CategoryName;
		}
		public string CategoryName { get { return categoryName; } }
		public List<DXImageGalleryItem> Items { get { return itemList; } }
		class GalleryItemsComparer : IComparer<DXImageGalleryItem> {
			public int Compare(DXImageGalleryItem x, DXImageGalleryItem y) {
				// Sorts by FriendlyName with string.CompareTo, which is culture-sensitive, unlike
				// the ordinal name match in Equals.
				return x.FriendlyName.CompareTo(y.FriendlyName);
			}
		}
	}
	public abstract class ImageGalleryStorage {
		bool isLoaded;
		DXImageGalleryDataModel dataModel;
		System.Threading.Tasks.Task loadTask;
		protected abstract DXImageGalleryDataModel LoadCore();
		public ImageGalleryStorage() {
			this.isLoaded = false;
			this.dataModel = null;
		}
		public bool IsLoaded { get { return isLoaded; } }
		public DXImageGalleryDataModel DataModel { get { return GetDataModelCore(); } }
		protected virtual void SetDataModelCore(DXImageGalleryDataModel dataModel) {
			this.dataModel = dataModel;
		}
		public void Load() {
			if(IsLoaded) return;
			RaiseLoadStarted();
			SetDataModelCore(LoadCore());
			MarkAsLoaded();
		}
		public virtual void LoadAsync() {
			if(IsLoaded) return;
			this.RaiseLoadStarted();
			// loadTask holds the continuation, not the load itself. The continuation also runs if
			// LoadCore throws, in which case the storage is marked loaded with a null model.
			// LoadComplete is raised on the continuation's thread, and the Wait in
			// GetDataModelCore returns only after MarkAsLoaded has run.
			this.loadTask = System.Threading.Tasks.Task.Factory.StartNew(() => {
				SetDataModelCore(LoadCore());
			}).ContinueWith((System.Threading.Tasks.Task task) => this.MarkAsLoaded());
		}
		protected void MarkAsLoaded() {
			this.isLoaded = true;
			this.RaiseLoadComplete();
		}
		protected virtual DXImageGalleryDataModel GetDataModelCore() {
			if(!IsLoaded && this.loadTask != null && !this.loadTask.IsCompleted) {
				this.loadTask.Wait();
			}
			return this.dataModel;
		}
		public event EventHandler LoadStarted;
		public event EventHandler LoadComplete;
		protected void RaiseLoadStarted() {
			if(LoadStarted != null) LoadStarted(this, EventArgs.Empty);
		}
		protected void RaiseLoadComplete() {
			if(LoadComplete != null) LoadComplete(this, EventArgs.Empty);
		}
	}
}
