/*
 * Shows the folders and image files of one folder in a large-icon list with a path box above it,
 * and turns list gestures into the picker's gallery events. ShowFolder checks the folder, points
 * the data layer at it and rebuilds the list. FillList is also the loader's callback, so the list
 * is rebuilt again whenever the loader calls back, filtered by the search text that
 * ICustomGalleryContent sets. The three mouse handlers share pressedItem, pressedPoint and
 * dragging: a left press on an image file arms a drag, moving far enough starts it, and release
 * raises the drop. Double-click, right-click and drop each load the image through
 * GetDropImageOptions before raising their event.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.Utils.Helpers;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	/// <summary>
	/// The image picker's "Browse" tab: the folders and image files of a folder (through
	/// SimpleImageBrowserDataLayer, thumbnails loaded in batches). A double-click opens a folder or picks an image;
	/// an image dragged out of the list is dropped like a gallery item. The folder shown is kept in the tab's
	/// property store.
	/// </summary>
	[ToolboxItem(false)]
	public class ImageBrowserControl : XtraUserControl, ICustomGalleryContent, ISupportPropertyStore {
		const string PathProperty = "BrowsePath";
		readonly TextBox pathBox = new TextBox { Dock = DockStyle.Top };
		readonly ListView list = new ListView { Dock = DockStyle.Fill, MultiSelect = false, HideSelection = false, View = View.LargeIcon };
		/// <summary>
		/// Thumbnails are found only by position, so FillList clears this list together with the
		/// items and refills both in step, keeping each item's ImageIndex right.
		/// </summary>
		readonly ImageList thumbs = new ImageList { ImageSize = new Size(48, 48), ColorDepth = ColorDepth.Depth32Bit };
		readonly IImageBrowserDataLayer dataLayer;
		/// <summary>
		/// path stays null until ShowFolder accepts a folder. search is kept trimmed and never
		/// null, so FillList can test its Length.
		/// </summary>
		string path, search = string.Empty;
		/// <summary>
		/// Set only by a left press on an image file and cleared on release. The move handler does
		/// nothing while it is null.
		/// </summary>
		ListViewItem pressedItem;
		Point pressedPoint;
		bool dragging;
		public ImageBrowserControl() {
			// FromCurrentSynchronizationContext throws when there is no current context, so null
			// is passed instead.
			TaskScheduler scheduler = SynchronizationContext.Current != null ? TaskScheduler.FromCurrentSynchronizationContext() : null;
			dataLayer = new SimpleImageBrowserDataLayer(new BatchLoader(20, ImageLoader.LoadThumbImage, ctx => FillList(), scheduler));
			list.LargeImageList = thumbs;
			list.DoubleClick += (s, e) => OpenSelected();
			list.MouseDown += OnListMouseDown;
			list.MouseMove += OnListMouseMove;
			list.MouseUp += OnListMouseUp;
			// At a drive root GetDirectoryName returns null, which ShowFolder ignores, so the
			// current folder stays shown.
			list.KeyDown += (s, e) => { if(e.KeyCode == Keys.Back) ShowFolder(Path.GetDirectoryName(CurrentPath ?? string.Empty)); };
			// A typed path takes effect only on Enter. An unknown folder leaves the typed text in
			// the box and the list unchanged.
			pathBox.KeyDown += (s, e) => { if(e.KeyCode == Keys.Enter) ShowFolder(pathBox.Text); };
			// The list is added before the box, so the box is docked to the top first and the list
			// fills the rest instead of lying under it.
			Controls.Add(list);
			Controls.Add(pathBox);
			// If the Pictures folder does not exist, path stays null and the list stays empty
			// until another folder is shown.
			ShowFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures));
		}
		public string CurrentPath { get { return path; } }
		public event EventHandler DragItemMove;
		public event ItemDropEventHandler DragItemDrop;
		public event ItemClickEventHandler ItemDoubleClick;
		public event ItemClickEventHandler ItemRightClick;
		/// <summary>
		/// Shows the folder (nothing happens for a folder that does not exist).
		/// </summary>
		public void ShowFolder(string folder) {
			if(string.IsNullOrEmpty(folder) || !Directory.Exists(folder)) return;
			path = folder;
			pathBox.Text = folder;
			// The data layer must be pointed at the folder before FillList reads its rows.
			dataLayer.SetPath(folder);
			FillList();
		}
		BindingList<ShellObject> Rows { get { return (BindingList<ShellObject>)dataLayer.DataSource; } }
		void FillList() {
			// FillList runs as the loader's callback too, so it checks for disposal before
			// touching the list.
			if(IsDisposed) return;
			list.BeginUpdate();
			try {
				list.Items.Clear();
				thumbs.Images.Clear();
				foreach(ShellObject row in Rows) {
					// Folders are always kept, and files only when their name contains the search
					// text, ignoring case. Searching "ico" keeps a folder "Backup" and
					// "Favicon.png" but drops "logo.png".
					if(search.Length > 0 && !row.IsFolder && row.Name.IndexOf(search, StringComparison.OrdinalIgnoreCase) < 0) continue;
					var item = new ListViewItem(row.Name) { Tag = row };
					// A row without a thumbnail gets no ImageIndex, and a later FillList gives it
					// one once the row has an image.
					if(row.ThumbImage != null) {
						thumbs.Images.Add(row.ThumbImage);
						item.ImageIndex = thumbs.Images.Count - 1;
					}
					list.Items.Add(item);
				}
			}
			finally {
				list.EndUpdate();
			}
		}
		/// <summary>
		/// Null when nothing is selected or when the selected row is not an ImageFile, which is the
		/// case for folders.
		/// </summary>
		ImageFile SelectedFile { get { return list.SelectedItems.Count == 0 ? null : list.SelectedItems[0].Tag as ImageFile; } }
		void OpenSelected() {
			if(list.SelectedItems.Count == 0) return;
			var row = (ShellObject)list.SelectedItems[0].Tag;
			// Folders are entered. Any other row is cast to ImageFile, and the image is loaded
			// only when ItemDoubleClick has a listener.
			if(row.IsFolder) ShowFolder(row.Path);
			else if(ItemDoubleClick != null) ItemDoubleClick(this, new GalleryItemEventArgs(GetDropImageOptions((ImageFile)row)));
		}
		/// <summary>
		/// Nothing is cached, so each event and each resource loads the file again.
		/// </summary>
		static DropImageOptions GetDropImageOptions(ImageFile file) {
			var result = new DropImageOptions();
			ImageLoader.LoadResultImage(file, result);
			return result;
		}
		void OnListMouseDown(object sender, MouseEventArgs e) {
			dragging = false;
			pressedPoint = e.Location;
			pressedItem = list.GetItemAt(e.X, e.Y);
			// Presses on empty space or on folder rows clear pressedItem, so they start no drag
			// and raise no right-click.
			if(pressedItem != null && !(pressedItem.Tag is ImageFile)) pressedItem = null;
			if(pressedItem != null && e.Button == MouseButtons.Right && ItemRightClick != null)
				ItemRightClick(this, new GalleryItemEventArgs(GetDropImageOptions((ImageFile)pressedItem.Tag)));
			// A right-click is reported above but never arms a drag.
			if(e.Button != MouseButtons.Left) pressedItem = null;
		}
		void OnListMouseMove(object sender, MouseEventArgs e) {
			if(pressedItem == null) return;
			Size drag = SystemInformation.DragSize;
			// Once set, dragging stays set until release. It is set when the pointer moves more
			// than half the drag size from the press point on either axis. With a 4 by 4 drag
			// size, 3 pixels across starts the drag and 2 do not.
			dragging |= Math.Abs(e.X - pressedPoint.X) > drag.Width / 2 || Math.Abs(e.Y - pressedPoint.Y) > drag.Height / 2;
			// DragItemMove is raised again on every move while the drag lasts.
			if(dragging && DragItemMove != null) DragItemMove(this, EventArgs.Empty);
		}
		void OnListMouseUp(object sender, MouseEventArgs e) {
			ListViewItem item = pressedItem;
			bool dropped = dragging;
			// The state is cleared before the event is raised, so the next press starts clean even
			// if a handler throws. A press and release without movement raises nothing here.
			pressedItem = null;
			dragging = false;
			if(dropped && item != null && DragItemDrop != null)
				DragItemDrop(this, new GalleryItemEventArgs(GetDropImageOptions((ImageFile)item.Tag)));
		}
		#region ICustomGalleryContent
		Control ICustomGalleryContent.Control { get { return this; } }
		void ICustomGalleryContent.SetSearch(string text) {
			// Null text means no filter, and spaces around the text are dropped.
			search = (text ?? string.Empty).Trim();
			FillList();
		}
		IImageResource ICustomGalleryContent.GetSelectedAsResource() {
			ImageFile file = SelectedFile;
			return file == null ? null : new ImageFileResource(file);
		}
		#endregion
		#region ISupportPropertyStore
		void ISupportPropertyStore.Store(PropertyStore store) {
			// Nothing is stored before a folder has been shown.
			if(store != null && path != null) store.AddProperty(PathProperty, path);
		}
		void ISupportPropertyStore.Restore(PropertyStore store) {
			if(store == null) return;
			// The current path is passed as the fallback value. A stored folder that no longer
			// exists is ignored by ShowFolder, so the current folder stays shown.
			ShowFolder(store.RestoreProperty<string>(PathProperty, path));
		}
		#endregion
		protected override void Dispose(bool disposing) {
			if(disposing) {
				// ToList takes a snapshot of the rows before any of them is disposed.
				foreach(var row in Rows.OfType<IDisposable>().ToList()) row.Dispose();
				thumbs.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// An image file added to the resources as it is, offered under its file name (the resource name is that name
		/// without the extension; the extension gives the resource's type).
		/// </summary>
		sealed class ImageFileResource : IImageResource {
			readonly ImageFile file;
			readonly DevExpress.Utils.ImageOptions imageOptions = new DevExpress.Utils.ImageOptions();
			public ImageFileResource(ImageFile file) {
				this.file = file;
				// The image is loaded once, when the resource is made. Only its raster and vector
				// images are copied into the options.
				DropImageOptions image = GetDropImageOptions(file);
				imageOptions.Image = image.Image;
				imageOptions.SvgImage = image.SvgImage;
			}
			string IImageResource.Name { get { return file.Name; } }
			DevExpress.Utils.ImageOptions IImageResource.ImageOptions { get { return imageOptions; } }
			bool IImageResource.Save(string filePath) {
				// Saving copies the file's bytes as they are and overwrites any file at filePath.
				// It returns false when the source file has gone.
				if(!File.Exists(file.Path)) return false;
				File.Copy(file.Path, filePath, true);
				return true;
			}
		}
	}
}
