/*
 * Lists the folders and image files of a file system directory as bindable rows and queues the
 * image files on a shared BatchLoader for thumbnail loading. Setting a new path disposes the
 * previous rows and, if the directory exists, enumerates it. Subfolders come first, then files
 * ending in jpg, bmp, png or svg, and the last partial batch is flushed at the end.
 */
using DevExpress.Utils.Design.ImagePickerAddon;
using DevExpress.Utils.Helpers;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class SimpleImageBrowserDataLayer : IImageBrowserDataLayer {
		string[] extensions;
		IReadOnlyCollection<string> extRaster = new List<string>() { "jpg", "bmp", "png" }.AsReadOnly();
		IReadOnlyCollection<string> extSvg = new List<string>() { "svg" }.AsReadOnly();
		BindingList<ShellObject> dataSource = new BindingList<ShellObject>();
		BatchLoader batchLoader;
		string path;
		Image directoryImage;
		Image defaulImageFileImage;
		public SimpleImageBrowserDataLayer(BatchLoader batchLoader) {
			this.batchLoader = batchLoader;
			extensions = extRaster.Concat(extSvg).ToArray();
		}
		object IImageBrowserDataLayer.DataSource {
			get { return dataSource; }
		}
		object IImageBrowserDataLayer.GetRow(int dataIndex) {
			return dataSource[dataIndex];
		}
		string Path {
			get {
				return path;
			}
			set {
				// Setting the same path again keeps the current rows and triggers no reload.
				if(path == value)
					return;
				path = value;
				OnPathChanged();
			}
		}
		void IImageBrowserDataLayer.SetPath(string path) {
			Path = path;
		}
		void OnPathChanged() {
			ClearPrevPathResources();
			// A path that is not an existing directory leaves the list empty.
			if(Directory.Exists(Path)) {
				EnumerateDirectory(Path);
			}
		}
		void ClearPrevPathResources() {
			// Only ImageFile rows are disposable. All rows leave the bound list before any of them
			// is disposed.
			List<IDisposable> toDispose = new List<IDisposable>();
			for(int i = 0; i < dataSource.Count; i++) {
				IDisposable resource = dataSource[i] as IDisposable;
				if(resource != null)
					toDispose.Add(resource);
			}
			dataSource.Clear();
			for(int i = 0; i < toDispose.Count; i++) {
				toDispose[i].Dispose();
			}
			toDispose.Clear();
		}
		void EnumerateDirectory(string path) {
			DirectoryInfo dir = new DirectoryInfo(path);
			var dirs = dir.EnumerateDirectories();
			foreach(var dirInfo in dirs) {
				DirectoryObject dirObject = new DirectoryObject();
				dirObject.Path = dirInfo.FullName;
				dirObject.Name = dirInfo.Name;
				dirObject.ThumbImage = GetDirectoryImage(dirInfo.FullName);
				dataSource.Add(dirObject);
			}
			var files = dir.EnumerateFiles();
			foreach(var fileInfo in files) {
				string ext = GetExt(fileInfo.FullName);
				if(!extensions.Contains(ext)) continue;
				ImageFile file = new ImageFile();
				// Count is read before Add, so the index is the row's position; with three
				// subfolders the first file gets index 3.
				file.DataSourceIndex = dataSource.Count;
				file.Path = fileInfo.FullName;
				file.Name = fileInfo.Name;
				file.Type = extSvg.Contains(ext) ? ImageFileType.Vector : ImageFileType.Raster;
				file.ThumbImage = GetDefaultFileImage(fileInfo.FullName);
				dataSource.Add(file);
				batchLoader.AddToBatch(file);
			}
			batchLoader.ForceLoading();
		}
		string GetExt(string path) {
			// "Photo.PNG" gives "png"; a name without an extension gives an empty string, which
			// matches no allowed extension.
			return System.IO.Path.GetExtension(path).TrimStart('.').ToLowerInvariant();
		}
		Image GetDirectoryImage(string path) {
			if(directoryImage == null) {
				// Loaded once from the first path seen, then shared by every folder row.
				directoryImage = FileSystemHelper.GetImage(path, IconSizeType.Medium, System.Drawing.Size.Empty);
			}
			return directoryImage;
		}
		Image GetDefaultFileImage(string path) {
			if(defaulImageFileImage == null) {
				defaulImageFileImage = FileSystemHelper.GetImage(path, IconSizeType.Medium, System.Drawing.Size.Empty);
			}
			return defaulImageFileImage;
		}
	}
}
