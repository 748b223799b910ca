/*
 * Hosts an image gallery in a Visual Studio tool window and applies chosen images to the
 * components selected in an open form or user control designer. The constructor wires the
 * gallery's drag, double-click, right-click, filter and add-to-resources events to handlers here.
 * It also subscribes to IDE window creation and closing, so the gallery shows only while some
 * window has a designer whose root component is a Control; otherwise an explanatory panel takes
 * its place. Designer selection changes feed component captions to the gallery as suggestions.
 * Gallery contents and the selected index come from PersistentState on load and are written back
 * on content change and on disposal.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data.Utils;
using DevExpress.LookAndFeel;
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Menu;
using DevExpress.Utils.Svg;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class ImagePickerView : XtraUserControl {
		readonly IServiceProvider servProvider;
		readonly ImageGalleryControl gallery;
		/// <summary>
		/// Recreated on each right-click by GetItemPopupMenu, which disposes the previous menu
		/// first; the last one is disposed in ImagePickerView_Disposed.
		/// </summary>
		DXPopupMenu itemPopupMenu;
		readonly IDTE dte;
		readonly IWindowEvents events;
		readonly DragDropHandler dragDropHandler;
		readonly PanelControl emptyPanel;
		readonly Logger logger;
		DesignerSelectionHandler selectionHandler;
		/// <summary>
		/// Created lazily by the FilterControl property from the current gallery content, and
		/// dropped on content change so the next filter click builds one for the new content.
		/// </summary>
		Control filterControl;
		/// <summary>
		/// Non-null only while WindowClosing runs, so that FindDesignerWindow ignores the window
		/// being closed.
		/// </summary>
		IWindow closingWindow;
		IContainer components;
		BarManager barManager1;
		SvgImageCollection svgImages;

		/// <summary>
		/// UpdateEnabled at the end picks the visible panel for windows that are already open,
		/// because the window events only report later changes.
		/// </summary>
		public ImagePickerView(IServiceProvider servProvider) {
			this.servProvider = servProvider;
			InitializeComponent();
			logger = new Logger();
			dte = VisualStudioInterop.GetService<IDTE>(servProvider);
			dragDropHandler = new DragDropHandler();
			selectionHandler = new DesignerSelectionHandler(dte);

			this.gallery = CreateGalleryControl();
			gallery.Dock = DockStyle.Fill;
			// The drag position comes from the global mouse position, not from the event
			// arguments.
			gallery.DragItemMove += (s, e) => dragDropHandler.OnImageDrag(Control.MousePosition);
			// Logger counts only drops that the handler reports as successful.
			gallery.DragItemDrop += (s, e) => { if (dragDropHandler.OnImageDrop(e.DropImageOptions)) logger.ImageAssigned(); };
			gallery.ItemDoubleClick += Gallery_ItemDoubleClick;
			gallery.ItemRightClick += Gallery_ItemRightClick;
			gallery.FilterButtonClick += Gallery_FilterButtonClick;
			gallery.AddToResourcesButtonClick += Gallery_AddToResourcesButtonClick;
			gallery.ContentChanged += Gallery_ContentChanged;
			gallery.Parent = this;

			emptyPanel = CreateEmptyPanel();
			emptyPanel.Dock = DockStyle.Fill;
			emptyPanel.Visible = false;
			emptyPanel.Parent = this;

			selectionHandler.SelectionChanged += SelectionHandler_SelectionChanged;

			this.Disposed += ImagePickerView_Disposed;

			events = dte.Events.WindowEvents;
			events.WindowCreated += WindowCreated;
			events.WindowClosing += WindowClosing;
			UpdateEnabled();
		}
		/// <summary>
		/// Saves every content's properties, then unsubscribes from the selection handler and IDE
		/// window events so the disposed view no longer receives them.
		/// </summary>
		void ImagePickerView_Disposed(object sender, EventArgs e) {
			PersistentState.StoreContentProperties();
			if (this.itemPopupMenu != null) {
				this.itemPopupMenu.Dispose();
				this.itemPopupMenu = null;
			}
			if (this.selectionHandler != null) {
				this.selectionHandler.SelectionChanged -= SelectionHandler_SelectionChanged;
				this.selectionHandler.Dispose();
				this.selectionHandler = null;
			}
			if (this.events != null) {
				this.events.WindowCreated -= WindowCreated;
				this.events.WindowClosing -= WindowClosing;
			}
			this.closingWindow = null;
		}
		ImageGalleryControl CreateGalleryControl() {
			return new ImageGalleryControl();
		}
		PanelControl CreateEmptyPanel() {
			var panel = new PanelControl();
			panel.Padding = new Padding(32);
			var label = new LabelControl();
			label.Text  = "Open a Form or User Control Designer to browse images";
			label.AutoSizeMode = LabelAutoSizeMode.None;
			label.Dock = DockStyle.Fill;
			label.Appearance.TextOptions.HAlignment = HorzAlignment.Center;
			label.Appearance.TextOptions.VAlignment = VertAlignment.Center;
			label.Appearance.TextOptions.WordWrap = WordWrap.NoWrap;
			panel.Controls.Add(label);
			return panel;
		}
		/// <summary>
		/// Passes the distinct, non-empty captions of selected IImageDropInfo components to the
		/// gallery as suggestions.
		/// </summary>
		void SelectionHandler_SelectionChanged(object sender, EventArgs e) {
			var selectedComponents = this.selectionHandler.SelectedComponents;
			var captions = SelectionHelper.CollectCaptions(selectedComponents);
			gallery.SetSuggestion(captions);
		}
		/// <summary>
		/// Look-and-feel is set before the gallery is initialized with the persisted contents and
		/// the last selected index.
		/// </summary>
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			InitLookAndFeel();
			this.gallery.Init(PersistentState.Contents, PersistentState.SelectedContentIndex);
		}
		void InitLookAndFeel() {
			if(DesignTimeTools.IsDesignMode) {
				var service = servProvider.GetService(typeof(ILookAndFeelService)) as ILookAndFeelService;
				// When the default designer skin may be used, a fixed skin name applies; otherwise
				// the stored name is used, and an empty or "Auto" name falls back to the IDE
				// look-and-feel service.
				var designerSkinName = RegistryDesignerSkinHelper.CanUseDefaultControlDesignersSkin ? "DevExpress Design" : RegistryDesignerSkinHelper.SelectedDesignerSkinName;
				if(string.IsNullOrEmpty(designerSkinName) || designerSkinName == "Auto") {
					if(service != null) {
						service.InitializeRootLookAndFeel(this.LookAndFeel);
					}
				}
				else {
					this.LookAndFeel.SetSkinStyle(designerSkinName);
				}
				// Paints the hosting parent with the skin's Control color; this does nothing while
				// the view has no parent.
				UpdateVSHostBackColor();
			}
		}
		void UpdateVSHostBackColor() {
			if(this.Parent != null)
				this.Parent.BackColor = CommonSkins.GetSkin(this.LookAndFeel).Colors.GetColor(CommonColors.Control);
		}
		/// <summary>
		/// Applies the item to each selected component that implements IImageDropInfo and skips the
		/// others; nothing happens if the item provides no drop options.
		/// </summary>
		void Gallery_ItemDoubleClick(object sender, GalleryItemEventArgs e) {
			var dropInfo = e.DropImageOptions;
			if(dropInfo != null) {
				var selectedComponents = this.selectionHandler.SelectedComponents;
				foreach(var selectedComponent in selectedComponents) {
					var tagProvider = selectedComponent as IImageDropInfo;
					if(tagProvider != null) {
						if(dragDropHandler.SetImageCore(tagProvider, selectedComponent as Component, dropInfo))
							logger.ImageAssigned();
					}
				}
			}
		}
		void Gallery_ItemRightClick(object sender, GalleryItemEventArgs e) {
			var popupMenu = GetItemPopupMenu(e.Item);
			IDXMenuManager menuManager = MenuManagerHelper.GetMenuManager(this.LookAndFeel, this);
			Point point = gallery.PointToClient(Control.MousePosition);
			MenuManagerHelper.ShowMenu(popupMenu, this.LookAndFeel, menuManager, this, point);
		}
		/// <summary>
		/// Builds a fresh menu whose single item carries the clicked gallery item in Tag, which
		/// OnCopyUriClick reads back.
		/// </summary>
		DXPopupMenu GetItemPopupMenu(GalleryItem item) {
			if(this.itemPopupMenu != null) {
				this.itemPopupMenu.Dispose();
				this.itemPopupMenu = null;
			}
			this.itemPopupMenu = new DXPopupMenu() { MenuViewType = MenuViewType.Menu };
			var menuItem = new DXMenuItem("Copy Image Uri", OnCopyUriClick, svgImages["copy"]) { Tag = item };
			this.itemPopupMenu.Items.Add(menuItem);
			return this.itemPopupMenu;
		}
		void OnCopyUriClick(object sender, EventArgs e) {
			var menuItem = sender as DXMenuItem;
			if(menuItem == null) return;
			var galleryItem = menuItem.Tag as GalleryItem;
			// Content may return no details for an item, in which case nothing is copied.
			var details = gallery.Content.GetUriDetails(galleryItem);
			if(details != null) {
				var uri = DxImageUriParser.GetUriFromResourcePath(details.ResourcePath);
				// The resource path is turned into an image URI, then formatted with the item's
				// size and image type before going to the clipboard.
				uri = DxImageUriParser.FormatUri(uri, details.ImageSize, details.ImageType, Size.Empty);
				SafeClipboardWin.Instance.SetText(uri);
			}
		}
		/// <summary>
		/// Switching content disposes the old filter control, since the previous content built it,
		/// and records the new selected index.
		/// </summary>
		void Gallery_ContentChanged(object sender, EventArgs e) {
			if(gallery.Content != null) {
				if(this.filterControl != null) {
					if(!this.filterControl.IsDisposed) this.filterControl.Dispose();
					this.filterControl = null;
				}
				PersistentState.SaveSelected(this.gallery.Content);
			}
		}
		void Gallery_FilterButtonClick(object sender, EventArgs e) {
			// Toggles visibility; reading FilterControl may create the control on the first click
			// after a content change.
			FilterControl.Visible = !FilterControl.Visible;
			if(FilterControl.Visible) {
				FilterControl.BringToFront();
				FilterControl.Focus();
				// The Leave handler hides the filter and removes itself, so one subscription is
				// added per opening.
				FilterControl.Leave += FilterControl_Leave;
			}
		}
		Control FilterControl {
			get {
				// Also recreated when the control was disposed elsewhere; a new control is
				// positioned immediately.
				if(filterControl == null || filterControl.IsDisposed) {
					this.filterControl = CreateFilterControl();
					UpdateFilterBounds();
				}
				return this.filterControl;
			}
		}
		/// <summary>
		/// Starts hidden and anchored top-right, so resizing keeps it against the right edge.
		/// </summary>
		Control CreateFilterControl() {
			var control = gallery.Content.CreateFilterControl();
			control.Dock = DockStyle.None;
			control.Visible = false;
			control.Anchor = AnchorStyles.Right | AnchorStyles.Top;
			control.Parent = this;
			return control;
		}
		void FilterControl_Leave(object sender, EventArgs e) {
			FilterControl.Leave -= FilterControl_Leave;
			FilterControl.Visible = false;
		}
		/// <summary>
		/// Puts the filter's right edge at the gallery's filter popup location and stretches it to
		/// the bottom of this control. For example, with the popup at client point (400, 30), a
		/// filter width of 200 and a view height of 500, the filter goes to (200, 30) with height
		/// 470.
		/// </summary>
		void UpdateFilterBounds() {
			if(this.filterControl != null) {
				Point xy = this.PointToClient(gallery.FilterPopupScreenLocation);
				xy.X -= FilterControl.Width;
				FilterControl.Location = xy;
				FilterControl.Height = this.Height - xy.Y;
			}
		}
		protected override void OnSizeChanged(EventArgs e) {
			base.OnSizeChanged(e);
			UpdateFilterBounds();
		}
		/// <summary>
		/// Exactly one of the gallery and the empty panel is visible: the gallery when some window
		/// hosts a designer whose root is a Control.
		/// </summary>
		void UpdateEnabled() {
			if(FindDesignerWindow() != null) {
				gallery.Visible = true;
				emptyPanel.Visible = false;
			}
			else {
				emptyPanel.Visible = true;
				gallery.Visible = false;
			}
		}
		/// <summary>
		/// closingWindow is set only for the duration of UpdateEnabled, so the window being closed
		/// does not count as open.
		/// </summary>
		void WindowClosing(IWindow window) {
			this.closingWindow = window;
			UpdateEnabled();
			this.closingWindow = null;
		}
		void WindowCreated(IWindow window) {
			UpdateEnabled();
		}
		/// <summary>
		/// Compares windows by their Object to exclude the closing one, and returns the first
		/// window whose designer root is a Control, or null.
		/// </summary>
		IWindow FindDesignerWindow() {
			foreach(IWindow window in dte.Windows) {
				if(closingWindow != null && window.Object == closingWindow.Object) continue;
				var host = window.GetDesignerHost();
				if(host != null && host.RootComponent is Control) {
					return window;
				}
			}
			return null;
		}
		/// <summary>
		/// Finds the designer host of a window in the given project whose root is a Control; host
		/// is reset afterwards because the loop may leave a non-matching window's host in it.
		/// </summary>
		bool TryGetDesignerHost(IProject project, out IDesignerHost host) {
			host = null;
			IWindows windows = project.DTE.Windows;
			foreach (IWindow window in windows) {
				host = window.GetDesignerHost();
				if (host != null && host.RootComponent is Control && project.Equals(window.Project))
					return true;
			}
			host = null;
			return false;
		}
		/// <summary>
		/// A project qualifies for the resource dialog only if it has properties and an open
		/// Control designer.
		/// </summary>
		bool IsValidProject(IProject project) {
			if(project == null || project.Properties == null)
				return false;
			IDesignerHost host;
			return TryGetDesignerHost(project, out host);
		}
		/// <summary>
		/// The dialog lists only valid projects and preselects the active one by name; import runs
		/// only on OK, with a non-empty name and a project that still has a matching designer host.
		/// </summary>
		void Gallery_AddToResourcesButtonClick(object sender, EventArgs e) {
			var currentProject = VisualStudioInterop.GetActiveProject();
			var resource = gallery.GetSelectedAsResource();
			if(resource != null) {
				var projects = VisualStudioInterop.GetProjects(dte).Where(p => IsValidProject(p));
				var currentProjectName = currentProject == null ? string.Empty : currentProject.Name;
				using (var dialog = new AddToResourceDialogControl(projects, currentProjectName, resource.Name, resource.ImageOptions)) {
					dialog.Scale(ScaleHelper.ScaleFactor);
					if (XtraDialog.Show(this.LookAndFeel, dialog, "Add image file to project resources", MessageBoxButtons.OKCancel) == DialogResult.OK) {
						var selectedProject = dialog.GetSelectedProject();
						var resourceName = dialog.GetResourceName();
						if (!string.IsNullOrEmpty(resourceName) && selectedProject != null) {
							IDesignerHost host = null;
							if (TryGetDesignerHost(selectedProject, out host))
								ImportResource(resource, resourceName, host);
						}
					}
				}
			}
		}
		/// <summary>
		/// When the helper's Resources collection is empty, this does nothing and shows no message.
		/// </summary>
		void ImportResource(IImageResource resource, string resourceName, IServiceProvider host) {
			var helper = new ResourceHelper(host);
			if(helper.Resources.Count > 0) {
				using (var folder = new TempFolder()) {
					var filePath = string.Empty;
					var goodResourceName = false;
					try {
						// Validates the name by building a path inside the temp folder. The path
						// must stay in an existing directory, resolve to exactly the given file
						// name and have a non-blank base name; "a/b.png" resolves to "b.png" and
						// fails, and ".png" fails for its blank base name.
						filePath = Path.Combine(folder.Path, resourceName);
						string fullPath = Path.GetFullPath(filePath);
						goodResourceName = Directory.Exists(Path.GetDirectoryName(fullPath))
							&& Path.GetFileName(fullPath).Equals(resourceName);
						goodResourceName &= !string.IsNullOrWhiteSpace(Path.GetFileNameWithoutExtension(fullPath));
					}
					catch {
						// Any exception from the path APIs counts as an invalid name.
						goodResourceName = false;
					}
					if(goodResourceName) {
						// The image is saved into the temp folder and imported from there; the
						// folder is disposed when the using block ends.
						if(resource.Save(filePath)) {
							helper.ImportResources(new[] { filePath });
							logger.ImageAddedToResx();
						}
						else
							XtraDesignMessageBox.Show(string.Format("Cannot add file '{0}' to project resources.", resourceName), 
								"Invalid image file", MessageBoxButtons.OK, MessageBoxIcon.Error);
					}
					else
						XtraDesignMessageBox.Show(string.Format("Resource name '{0}' contains invalid characters.", resourceName), "Error", 
							MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
		}
		protected override void Dispose(bool disposing) {
			if(disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		void InitializeComponent() {
			this.components = new Container();
			this.barManager1 = new BarManager(this.components);
			this.svgImages = new SvgImageCollection(this.components);
			((ISupportInitialize)(this.barManager1)).BeginInit();
			((ISupportInitialize)(this.svgImages)).BeginInit();
			this.SuspendLayout();
			this.barManager1.DockingEnabled = false;
			this.barManager1.Form = this;
			this.svgImages.Add("copy", "image://svgimages/edit/copy.svg");
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Name = "ImagePickerView";
			((ISupportInitialize)(this.barManager1)).EndInit();
			((ISupportInitialize)(this.svgImages)).EndInit();
			this.ResumeLayout(false);
		}
		/// <summary>
		/// Counts successful image assignments and resource imports. ToString reports their sum and
		/// adds the resource count only when it is nonzero; for example, 3 assigned and 1 imported
		/// gives "ImagesPicked:4;ToResx:1".
		/// </summary>
		sealed class Logger {
			int assignedCount;
			int addedToResxCount;
			public void ImageAssigned() { assignedCount++; }
			public void ImageAddedToResx() { addedToResxCount++; }
			public override string ToString() {
				var diagnostics = string.Format("ImagesPicked:{0}", assignedCount + addedToResxCount);
				if(addedToResxCount > 0)
					diagnostics += string.Format(";ToResx:{0}", addedToResxCount);
				return diagnostics;
			}
		}
	}
	public class SelectionHelper {
		public static List<string> CollectCaptions(ICollection objects) {
			// The HashSet drops duplicate captions before they are returned as a list.
			var collected = new HashSet<string>();
			foreach(var o in objects) {
				CollectCaptions(collected, o);
			}
			return collected.ToList();
		}
		static void CollectCaptions(HashSet<string> destArray, object obj) {
			var dropInfo = obj as IImageDropInfo;
			if(dropInfo != null && !string.IsNullOrEmpty(dropInfo.Caption))
				destArray.Add(dropInfo.Caption);
		}
	}
}
