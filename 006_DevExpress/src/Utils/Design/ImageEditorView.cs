using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils.MVVM;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraLayout;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The resource page of the image editors: the image is either kept in the form's resources
	/// (local: imported from a file) or in a project resource file (a .resx of the project: an
	/// item of it, or a file imported into it). It edits through a SvgImageEditorViewModel: the
	/// choice, the import buttons, the resource file and item lists and Clear/OK go to the view
	/// model, and the preview shows its display image.
	/// </summary>
	[ToolboxItem(false)]
	public class ImageEditorView : XtraUserControl {
		protected IContainer components;
		protected MVVMContext mvvmContext1;
		protected TableLayoutPanel layoutPanel;
		protected CheckEdit ceLocalResource;
		protected CheckEdit ceProjectResource;
		protected LookUpEdit resxCombo;
		protected SearchControl searchControl1;
		protected CheckedListBoxControl resourceList;
		protected ImagePanel imagePanel;
		protected LabelControl compIssuesTextLabel;
		protected SimpleButton importButton;
		protected SimpleButton clearButton;
		protected SimpleButton okButton;
		protected LayoutControlGroup compIssuesLayoutGroup;
		protected LayoutControlItem layoutControlItem2;
		protected EmptySpaceItem emptySpaceItem1;
		SvgImageEditorViewModel viewModel;
		ImagePickerContentShowMode contentShowMode;
		bool updating;

		public ImageEditorView() {
			InitializeComponent();
		}
		void InitializeComponent() {
			components = new Container();
			mvvmContext1 = new MVVMContext(components);
			layoutPanel = new TableLayoutPanel() { Dock = DockStyle.Fill, ColumnCount = 2, RowCount = 5, Name = "layoutPanel" };
			layoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
			layoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
			layoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
			layoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
			layoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
			layoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
			layoutPanel.RowStyles.Add(new RowStyle(SizeType.AutoSize));
			ceLocalResource = new CheckEdit() { Name = "ceLocalResource", Text = "Local resource", Dock = DockStyle.Fill };
			ceProjectResource = new CheckEdit() { Name = "ceProjectResource", Text = "Project resource file", Dock = DockStyle.Fill };
			resxCombo = new LookUpEdit() { Name = "resxCombo", Dock = DockStyle.Fill };
			searchControl1 = new SearchControl() { Name = "searchControl1", Dock = DockStyle.Fill };
			resourceList = new CheckedListBoxControl() { Name = "resourceList", Dock = DockStyle.Fill };
			imagePanel = new ImagePanel() { Name = "imagePanel", Dock = DockStyle.Fill };
			compIssuesTextLabel = new LabelControl() { Name = "compIssuesTextLabel", Dock = DockStyle.Fill };
			importButton = new SimpleButton() { Name = "importButton", Text = "Import..." };
			clearButton = new SimpleButton() { Name = "clearButton", Text = "Clear" };
			okButton = new SimpleButton() { Name = "okButton", Text = "OK" };
			compIssuesLayoutGroup = new LayoutControlGroup() { Name = "compIssuesLayoutGroup" };
			layoutControlItem2 = new LayoutControlItem() { Name = "layoutControlItem2" };
			emptySpaceItem1 = new EmptySpaceItem() { Name = "emptySpaceItem1" };
			FlowLayoutPanel buttons = new FlowLayoutPanel() { Dock = DockStyle.Fill, AutoSize = true, FlowDirection = FlowDirection.RightToLeft, Name = "buttons" };
			buttons.Controls.AddRange(new Control[] { okButton, clearButton, importButton });
			layoutPanel.Controls.Add(ceLocalResource, 0, 0);
			layoutPanel.Controls.Add(ceProjectResource, 1, 0);
			layoutPanel.Controls.Add(resxCombo, 0, 1);
			layoutPanel.Controls.Add(searchControl1, 1, 1);
			layoutPanel.Controls.Add(resourceList, 0, 2);
			layoutPanel.Controls.Add(imagePanel, 1, 2);
			layoutPanel.Controls.Add(compIssuesTextLabel, 0, 3);
			layoutPanel.SetColumnSpan(compIssuesTextLabel, 2);
			layoutPanel.Controls.Add(buttons, 0, 4);
			layoutPanel.SetColumnSpan(buttons, 2);
			Controls.Add(layoutPanel);
			Size = new Size(560, 400);
			ceLocalResource.CheckedChanged += (s, e) => OnResourceScopeChanged(ceLocalResource.Checked);
			ceProjectResource.CheckedChanged += (s, e) => OnResourceScopeChanged(!ceProjectResource.Checked);
			resxCombo.EditValueChanged += (s, e) => OnSelectedResourceFileChanged();
			resourceList.SelectedIndexChanged += (s, e) => OnSelectedResourceItemChanged();
			importButton.Click += (s, e) => Import();
			clearButton.Click += (s, e) => { ViewModel?.Clear(); UpdateView(); };
			okButton.Click += (s, e) => { ViewModel?.Apply(); UpdateView(); };
		}

		#region Settings
		public SvgImageEditorViewModel ViewModel { get { return viewModel; } }
		public object EditValue { get { return ViewModel?.EditValue; } }
		public bool ShowButtons {
			get { return okButton.Visible; }
			set { okButton.Visible = clearButton.Visible = value; }
		}
		/// <summary>
		/// The key under the designer's registry path where the view keeps its settings.
		/// </summary>
		public string RegistryStoreRelativePath { get; set; }
		public string LocalResourceScopeDisplayText {
			get { return ceLocalResource.Text; }
			set { ceLocalResource.Text = value; }
		}
		public string ProjectResourceScopeDisplayText {
			get { return ceProjectResource.Text; }
			set { ceProjectResource.Text = value; }
		}
		public ImagePickerContentShowMode ContentShowMode {
			get { return contentShowMode; }
			set {
				if(contentShowMode == value) return;
				contentShowMode = value;
				OnContentShowModeChanged(value);
			}
		}
		/// <summary>
		/// In the project-resource scope only project resources are offered.
		/// </summary>
		protected virtual void OnContentShowModeChanged(ImagePickerContentShowMode value) {
			bool projectOnly = value == ImagePickerContentShowMode.ProjectResourceScope;
			ceLocalResource.Visible = !projectOnly;
			if(projectOnly) ceProjectResource.Checked = true;
		}
		#endregion

		#region View model
		public virtual void InitializeViewModel<T>(object value, Type valueType, IServiceProvider sp, T viewModel) where T : SvgImageEditorViewModel {
			this.viewModel = viewModel;
			if(viewModel == null) return;
			viewModel.Initialized += (s, e) => FillResourceFiles();
			viewModel.ClientSize = imagePanel.Size;
			UpdateView();
		}
		/// <summary>
		/// Asks the project for its resource files; the lists are filled when the view model has
		/// them.
		/// </summary>
		public virtual void LoadResources() {
			if(ViewModel == null) return;
			ViewModel.LoadResources();
			if(ViewModel.LoadedProjectResXFiles) FillResourceFiles();
		}
		void FillResourceFiles() {
			if(ViewModel == null) return;
			updating = true;
			try {
				resxCombo.Properties.DataSource = ViewModel.Resources.ToList();
				resxCombo.EditValue = ViewModel.SelectedResource;
				ceLocalResource.Checked = ViewModel.UseLocalResource;
				ceProjectResource.Checked = !ViewModel.UseLocalResource;
			} finally {
				updating = false;
			}
			FillResourceItems();
			UpdateView();
		}
		void FillResourceItems() {
			if(ViewModel == null) return;
			updating = true;
			try {
				resourceList.Items.Clear();
				foreach(string item in ViewModel.Items)
					resourceList.Items.Add(new CheckedListBoxItem(item, item));
				int index = ViewModel.SelectedItem == null ? -1 : ViewModel.Items.IndexOf(ViewModel.SelectedItem);
				if(index >= 0) resourceList.SelectedIndex = index;
			} finally {
				updating = false;
			}
		}
		void OnResourceScopeChanged(bool useLocal) {
			if(updating || ViewModel == null) return;
			updating = true;
			try {
				ceLocalResource.Checked = useLocal;
				ceProjectResource.Checked = !useLocal;
			} finally {
				updating = false;
			}
			ViewModel.UseLocalResource = useLocal;
			UpdateView();
		}
		void OnSelectedResourceFileChanged() {
			if(updating || ViewModel == null) return;
			ViewModel.SelectedResource = resxCombo.EditValue as string;
			FillResourceItems();
			UpdateView();
		}
		void OnSelectedResourceItemChanged() {
			if(updating || ViewModel == null) return;
			CheckedListBoxItem item = resourceList.SelectedItem as CheckedListBoxItem;
			ViewModel.SelectedItem = item == null ? null : Convert.ToString(item.Value);
			UpdateView();
		}
		/// <summary>
		/// A local image comes from a file; project images are imported into the selected resource
		/// file.
		/// </summary>
		protected virtual void Import() {
			if(ViewModel == null) return;
			if(ViewModel.UseLocalResource)
				ViewModel.ImportLocalResource();
			else {
				ViewModel.ImportProjectResource();
				FillResourceItems();
			}
			UpdateView();
		}
		/// <summary>
		/// Shows what the view model holds now: the preview and the compatibility notes.
		/// </summary>
		protected void UpdateView() {
			if(ViewModel == null) return;
			ViewModel.ClientSize = imagePanel.Size;
			ViewModel.UpdateDisplayImage();
			imagePanel.Image = ViewModel.DisplayImage;
			compIssuesTextLabel.Text = ViewModel.CompatibilityIssues ?? string.Empty;
			compIssuesTextLabel.Visible = ViewModel.CompatibilityIssuesVisibility;
			resxCombo.Enabled = resourceList.Enabled = !ViewModel.UseLocalResource;
		}
		/// <summary>
		/// Takes the choice made in the view as the edit value.
		/// </summary>
		public void ApplyChanges() {
			ViewModel?.ApplyCore();
		}
		#endregion

		#region Values
		/// <summary>
		/// The images checked in the view (none here: a single image is edited).
		/// </summary>
		public virtual IEnumerable<IImageInfo<object>> CheckedResources { get { return null; } }
		public virtual IEnumerable<IImageInfo<object>> GetValue() { return CheckedResources; }
		/// <summary>
		/// Puts gallery images into the selected project resource file: each is written to a file
		/// and imported; the result pairs the resource name given to each with its image, in the
		/// order of the items.
		/// </summary>
		public KeyValuePair<string, object>[] ImportToProject(DXImageGalleryItem[] items) {
			if(ViewModel == null || items == null) return new KeyValuePair<string, object>[0];
			string folder = Path.Combine(Path.GetTempPath(), "ImageEditorView", Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(folder);
			string[] files = new string[items.Length];
			for(int i = 0; i < items.Length; i++) {
				string name = Path.GetFileName(items[i].Uri ?? string.Empty);
				if(string.IsNullOrEmpty(Path.GetExtension(name))) name = "image" + i + (items[i] is VectorImageGalleryItem ? ".svg" : ".png");
				files[i] = Path.Combine(folder, name);
				items[i].Save(files[i]);
			}
			string[] keys = ViewModel.ImportResources(files);
			KeyValuePair<string, object>[] result = new KeyValuePair<string, object>[items.Length];
			for(int i = 0; i < items.Length; i++)
				result[i] = new KeyValuePair<string, object>(i < keys.Length ? keys[i] : null, items[i].ImageObject);
			FillResourceItems();
			UpdateView();
			return result;
		}
		#endregion

		protected override void Dispose(bool disposing) {
			if(disposing && components != null) components.Dispose();
			base.Dispose(disposing);
		}
	}
}
