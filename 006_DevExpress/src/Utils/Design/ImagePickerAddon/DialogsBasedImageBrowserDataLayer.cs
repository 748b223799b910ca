/*
 * Mirrors the shell list view model's items into a bindable list of folder and image-file rows,
 * keeping only files ending in jpg, bmp, png or svg. When the view model replaces its item
 * collection, the list is rebuilt, each image file is queued on the shared BatchLoader, and the
 * loader is flushed at the end. Later ItemAdded notifications on that collection append one row
 * and flush right away when it is a file. SetPath navigates by passing the path to the list view
 * model.
 */
using DevExpress.Dialogs.Core.Items;
using DevExpress.Dialogs.Core.ViewModel;
using DevExpress.Utils.Helpers;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class DialogsBasedImageBrowserDataLayer : IImageBrowserDataLayer, IDisposable {
		static Size fallbackSize = new Size(48, 48);
		/// <summary>
		/// Entries are compared without the dot and in lower case, matching what GetExt returns.
		/// </summary>
		IReadOnlyCollection<string> extRaster = new List<string>() { "jpg", "bmp", "png" }.AsReadOnly();
		IReadOnlyCollection<string> extSvg = new List<string>() { "svg" }.AsReadOnly();
		BindingList<ShellObject> dataSource = new BindingList<ShellObject>();
		BatchLoader batchLoader;
		KernelViewModel kernelViewModel;
		ListViewViewModel listViewViewModel;
		IBindingList innerDataSource;
		Image directoryImage;
		Image defaulImageFileImage;
		object IImageBrowserDataLayer.DataSource {
			get { return dataSource; }
		}
		void IImageBrowserDataLayer.SetPath(string path) {
			listViewViewModel.SetCurrentPathItem(path);
		}
		object IImageBrowserDataLayer.GetRow(int dataIndex) {
			return dataSource[dataIndex];
		}
		#region Init
		/// <summary>
		/// The list view model gets a null scheduler factory and is registered with the kernel view
		/// model before any path is set.
		/// </summary>
		public DialogsBasedImageBrowserDataLayer(BatchLoader batchLoader) {
			this.batchLoader = batchLoader;
			kernelViewModel = new DevExpress.Dialogs.Core.ViewModel.KernelViewModel();
			listViewViewModel = new ListViewViewModel((Func<System.Threading.Tasks.TaskScheduler>)null);
			listViewViewModel.DataSourceChanged += ListViewViewModel_DataSourceChanged;
			kernelViewModel.AddViewModel(listViewViewModel);
		}
		#endregion
		public void Dispose() {
			if(listViewViewModel != null) {
				listViewViewModel.DataSourceChanged -= ListViewViewModel_DataSourceChanged;
			}
			if(kernelViewModel != null) {
				kernelViewModel.RemoveViewModel(listViewViewModel, true);
				kernelViewModel.Dispose();
			}
			if(listViewViewModel != null) {
				listViewViewModel.Dispose();
			}
		}
		#region Events
		void ListViewViewModel_DataSourceChanged(object sender, EventArgs e) {
			// Old rows are dropped, and the ListChanged handler moves from the previous collection
			// to the new one. It is attached only after the initial fill and flush, so ItemAdded
			// events can't double-add rows during enumeration.
			dataSource.Clear();
			if(innerDataSource != null) {
				innerDataSource.ListChanged -= InnerDataSource_ListChanged;
			}
			innerDataSource = listViewViewModel.Items;
			if(innerDataSource == null) return;
			foreach(ShellItemLink item in innerDataSource) {
				AddItem(item);
			}
			// Flushes the files left over that did not fill a whole batch.
			batchLoader.ForceLoading();
			if(innerDataSource != null) {
				innerDataSource.ListChanged += InnerDataSource_ListChanged;
			}
		}
		/// <summary>
		/// Returns true only when an image file was added and queued. Folders are added but return
		/// false, so InnerDataSource_ListChanged flushes only for files. Null items and files with
		/// other extensions are skipped.
		/// </summary>
		bool AddItem(ShellItemLink innerItem) {
			if(innerItem == null) return false;
			bool isFolder = innerItem.Item.IsFolder;
			if(isFolder) {
				DirectoryObject dir = new DirectoryObject();
				dir.Path = innerItem.FullPath;
				dir.Name = innerItem.Item.Name;
				dir.ThumbImage = GetDirectoryImage(dir.Path);
				dataSource.Add(dir);
			} else {
				string path = innerItem.FullPath;
				string ext = GetExt(path);
				if(!extRaster.Concat(extSvg).Contains(ext)) return false;
				ImageFile file = new ImageFile();
				file.Path = path;
				file.Name = innerItem.Item.Identifier;
				file.DateModified = innerItem.DateModified;
				file.TypeName = innerItem.TypeName;
				// A null size gives an empty string; otherwise the size divided by 1024 gets a KB
				// suffix.
				file.Size = innerItem.Size == null ? string.Empty : (innerItem.Size / 1024).ToString() + "KB";
				// Count is read before Add, so DataSourceIndex is the row's position in
				// dataSource.
				file.DataSourceIndex = dataSource.Count;
				file.Type = extSvg.Contains(ext) ? ImageFileType.Vector : ImageFileType.Raster;
				// Every file starts with the same cached icon until ImageLoader replaces it with a
				// real thumbnail.
				file.ThumbImage = GetDefaultFileImage(file.Path);
				dataSource.Add(file);
				batchLoader.AddToBatch(file);
				return true;
			}
			return false;
		}
		void InnerDataSource_ListChanged(object sender, ListChangedEventArgs e) {
			if(e.ListChangedType == ListChangedType.ItemAdded) {
				ShellItemLink innerItem = innerDataSource[e.NewIndex] as ShellItemLink;
				if(AddItem(innerItem))
					batchLoader.ForceLoading();
			}
		}
		#endregion
		#region Helpers
		string GetExt(string path) {
			return System.IO.Path.GetExtension(path).TrimStart('.').ToLowerInvariant();
		}
		#endregion
		#region Resources
		Image GetDirectoryImage(string path) {
			// The icon is fetched once from the first path passed and then shared by every folder
			// row.
			if(directoryImage == null) {
				directoryImage = FileSystemHelper.GetImage(path, IconSizeType.Medium, fallbackSize);
			}
			return directoryImage;
		}
		Image GetDefaultFileImage(string path) {
			if(defaulImageFileImage == null) {
				defaulImageFileImage = FileSystemHelper.GetImage(path, IconSizeType.Medium, fallbackSize);
			}
			return defaulImageFileImage;
		}
		#endregion
	}
}
