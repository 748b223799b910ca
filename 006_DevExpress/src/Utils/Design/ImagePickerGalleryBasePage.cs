/*
 * Provides the raster and vector image gallery tabs of an image picker form, built on one shared
 * base page. The base page creates its controls lazily: a table layout with the gallery control in
 * row 0 and a resource-type radio group in row 1. Selecting the tab first shows the wait panel and
 * calls the subclass's storage load. DataLoad then sets DataLoaded, which initializes the gallery,
 * loads it and restores its saved properties. Gallery selection and the radio group write straight
 * into Options, which ApplyChanged and GetValue read later.
 */
using DevExpress.Utils.DPI;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
	public abstract class ImagePickerGalleryBasePage : ImagePickerPageBase {
		/// <summary>
		/// Backing field for DataLoaded; the shown code only ever sets it to true, through the
		/// property.
		/// </summary>
		bool dataLoaded;
		IResourcePickerProvider controller;
		TablePanelEx tablePanel;
		TablePanelColumn columnMain;
		TablePanelRow rowGallery, rowFooter;
		IImageGalleryControl imageGalleryPanel;
		RadioGroup rgResourceType;
#pragma warning disable DX0003
		protected abstract IResourcePickerProvider CreateResourcePickerProvider();
		protected abstract void LoadImageGalleryAsync();
		protected abstract IImageGalleryControl CreateGalleryPanel();
#pragma warning restore DX0003
		/// <summary>
		/// Reading TablePanel here builds the whole layout, including the gallery control and the
		/// radio group, before the radio group's value is synced from Options.ResourceType.
		/// </summary>
		public ImagePickerGalleryBasePage(IImagePickerForm form)
			: base(form) {
			Controls.Add(TablePanel);
			ResourceType.EditValue = Options.ResourceType;
		}
		public bool DataLoaded {
			get { return dataLoaded; }
			// Assigning the current value returns early, so OnDataLoaded runs only when the value
			// actually changes.
			set {
				if(DataLoaded == value) return;
				dataLoaded = value;
				OnDataLoaded();
			}
		}
		/// <summary>
		/// Returns early on a disposed page. Otherwise it sets DataLoaded, which runs OnDataLoaded,
		/// and then hides the wait panel shown by SelectedPageCore.
		/// </summary>
		public virtual void DataLoad() {
			if(IsDisposed) return;
			DataLoaded = true;
			Form.HideWaitPanel();
		}
		/// <summary>
		/// Services must be set before DoLoad. RestoreProperties passes its DataLoaded check
		/// because the setter assigns the field before calling this method.
		/// </summary>
		public void OnDataLoaded() {
			ImageGalleryPanel.InitServices(Form.ServiceProvider, Controller, (ITopFormOptionsProvider)Form);
			ImageGalleryPanel.DoLoad();
			RestoreProperties();
		}
		public override IResourcePickerProvider Controller {
			get {
				// Created on first use and kept; Dispose releases it.
				if(controller == null) controller = CreateResourcePickerProvider();
				return controller;
			}
		}
		public override object EditValue { get { return ImageGalleryPanel.EditValue; } }
		/// <summary>
		/// The image source is set on every selection, but the load sequence runs only once,
		/// because DataLoaded stays true afterwards.
		/// </summary>
		protected override void SelectedPageCore() {
			Options.ImageSource = DXImageGalleryImageSource.Gallery;
			if(DataLoaded) return;
			Form.ShowWaitPanel();
			LoadImageGalleryAsync();
			DataLoad();
		}
		/// <summary>
		/// Before data is loaded this does nothing, so the store is neither read nor written for an
		/// uninitialized gallery.
		/// </summary>
		public void SaveProperties() {
			if(!DataLoaded) return;
			ImageGalleryPanel.SaveProperties(Form.Store);
		}
		public void RestoreProperties() {
			if(!DataLoaded) return;
			ImageGalleryPanel.RestoreProperties(Form.Store);
		}
		/// <summary>
		/// True only for a single-select gallery with a selected item and Project as the target,
		/// which are the same conditions under which ApplyChanged imports.
		/// </summary>
		public override bool NeedWaitResponseDesignToolServer {
			get {
				if(Options.AllowGalleryMultiSelect) return false;
				if(Options.SelectedItem == null) return false;
				return Options.ResourceType == DXImageGalleryResourceType.Project;
			}
		}
		/// <summary>
		/// Only a single selected item is imported, and only when the target is the project;
		/// multi-select results go through GetValue instead.
		/// </summary>
		public override void ApplyChanged() {
			if(Options.AllowGalleryMultiSelect) return;
			if(Options.ResourceType != DXImageGalleryResourceType.Project) return;
			if(Options.SelectedItem == null) return;
			Controller.EditorView.ImportToProject(new DXImageGalleryItem[] { GetItemToImport() });
		}
		/// <summary>
		/// Override point for substituting the item that ApplyChanged imports; by default it is the
		/// current selection.
		/// </summary>
		protected virtual DXImageGalleryItem GetItemToImport() {
			return Options.SelectedItem;
		}
		public IEnumerable<object> SelectedValues { get { return ImageGalleryPanel.GetValues(); } }
		protected virtual bool GetSupportFooter() {
			return Options.SupportResourceTypeSelector;
		}
		/// <summary>
		/// Built once. It has one column that takes all the width, and a gallery row that takes all
		/// remaining height. A footer row is added only when GetSupportFooter is true. The radio
		/// group is always placed at row 1 but is visible only when
		/// Options.SupportResourceTypeSelector is set.
		/// </summary>
		protected TablePanelEx TablePanel {
			get {
				if(tablePanel == null) {
					tablePanel = new TablePanelEx();
					tablePanel.Dock = DockStyle.Fill;
					tablePanel.Columns.Add(ColumnMain);
					tablePanel.Rows.Add(RowGallery);
					if(GetSupportFooter())
						tablePanel.Rows.Add(RowFooter);
					Control gallery = (Control)ImageGalleryPanel;
					tablePanel.Controls.Add(gallery);
					tablePanel.SetColumn(gallery, 0);
					tablePanel.SetRow(gallery, 0);

					Control r = ResourceType;
					r.Visible = Options.SupportResourceTypeSelector;
					tablePanel.Controls.Add(r);
					tablePanel.SetColumn(r, 0);
					tablePanel.SetRow(r, 1);
				}
				return tablePanel;
			}
		}
		TablePanelColumn ColumnMain {
			get {
				if(columnMain == null) columnMain = new TablePanelColumn(TablePanelEntityStyle.Relative, 1f);
				return columnMain;
			}
		}
		TablePanelRow RowGallery {
			get {
				if(rowGallery == null) rowGallery = new TablePanelRow(TablePanelEntityStyle.Relative, 1f);
				return rowGallery;
			}
		}
		TablePanelRow RowFooter {
			get {
				if(rowFooter == null) rowFooter = new TablePanelRow(TablePanelEntityStyle.AutoSize, 1f);
				return rowFooter;
			}
		}
		public IImageGalleryControl ImageGalleryPanel {
			get {
				if(imageGalleryPanel == null) {
					imageGalleryPanel = CreateGalleryPanel();
					// Margins are 12 on each side and 2 on top. The bottom margin becomes 12 only
					// when there is no footer.
					var padding = new Padding(12, 2, 12, 0);
					if(!GetSupportFooter()) padding.Bottom = 12;
					((Control)imageGalleryPanel).Margin = padding;
					((Control)imageGalleryPanel).Dock = DockStyle.Fill;
					// Keeps Options.SelectedItem in step with the gallery and enables the reset
					// button only while an item is selected.
					imageGalleryPanel.SelectedItemChanged += (object sender, DXImageGalleryItem item) => {
						Options.SelectedItem = item;
						Form.SetResetButtonEnabled(item != null);
					};
				}
				return imageGalleryPanel;
			}
		}
		public RadioGroup ResourceType {
			get {
				if(rgResourceType == null) {
					// Built once. Each item's value is the enum member itself, which is what lets
					// the handler below cast EditValue back to DXImageGalleryResourceType.
					rgResourceType = new RadioGroup { AutoSize = true, Dock = DockStyle.Fill, Margin = new Padding(10, 12, 10, 12) };
					rgResourceType.Properties.Appearance.BackColor = Color.Transparent;
					rgResourceType.Properties.Appearance.Options.UseBackColor = true;
					rgResourceType.Properties.BorderStyle = BorderStyles.NoBorder;
					rgResourceType.Properties.ItemsLayout = RadioGroupItemsLayout.Flow;
					rgResourceType.Properties.Items.Add(new RadioGroupItem(DXImageGalleryResourceType.Project, DevExpress.Design.Properties.Resources.AddImageIntoProjectOption));
					rgResourceType.Properties.Items.Add(new RadioGroupItem(DXImageGalleryResourceType.Form, DevExpress.Design.Properties.Resources.AddImageIntoFormOption));
					// The third choice appears only when Options.AllowDevExpressImagesDirectUsage
					// is set.
					if(Options.AllowDevExpressImagesDirectUsage) rgResourceType.Properties.Items.Add(new RadioGroupItem(DXImageGalleryResourceType.ImageAssembly, DevExpress.Design.Properties.Resources.UseDevExpressImagesAssemblyOption));
					rgResourceType.SelectedIndexChanged += (object sender, EventArgs e) => {
						Options.ResourceType = (DXImageGalleryResourceType)((RadioGroup)sender).EditValue;
					};
				}
				return rgResourceType;
			}
		}
		/// <summary>
		/// The controller is released only on explicit disposal, not from a finalizer.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if(disposing) {
				DevExpress.Utils.DisposeHelper.Dispose(ref controller);
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Makes the protected ScaleDPI value readable from outside the panel.
		/// </summary>
		protected sealed class TablePanelEx : TablePanel {
			public ScaleHelper ScaleDPI { get { return base.ScaleDPI; } }
		}
	}
	public class ImagePickerGalleryRasterPage : ImagePickerGalleryBasePage {
		public ImagePickerGalleryRasterPage(IImagePickerForm form) : base(form) { }
		protected override string TabCaption { get { return "Raster Images"; } }
		protected override IImageGalleryControl CreateGalleryPanel() {
			return new DXImageGalleryControl { Dock = DockStyle.Fill };
		}
		protected override void LoadImageGalleryAsync() {
			DXImageGalleryStorage.Default.LoadAsync();
		}
		protected override IResourcePickerProvider CreateResourcePickerProvider() {
			return new ResourcePickerUIWrapper(Form.EditValue, typeof(Bitmap), Form.ServiceProvider);
		}
		public Dictionary<DXImageGalleryResourceType, IChangeSetHandler> ChangeSetHander { get; set; }
		public override IEnumerable<object> GetValue() {
			// Project targets get a change set whose items carry keys from the import, while other
			// targets get keyless items.
			var changeSet = Options.ResourceType == DXImageGalleryResourceType.Project ? BuildProjectChangeSet() : BuildDefaultChangeSet();
			// The dictionary must hold an entry for the current resource type, otherwise the
			// indexer throws KeyNotFoundException.
			return ChangeSetHander[Options.ResourceType].ApplyChanges(changeSet);
		}
		/// <summary>
		/// Imports every selected item and pairs item i with views[i].Key, so ImportToProject is
		/// expected to return one view per item in the same order. For example, three selected
		/// items need at least three views.
		/// </summary>
		ChangeSetItem[] BuildProjectChangeSet() {
			var selValues = SelectedValues.Cast<DXImageGalleryItem>().ToArray();
			var items = new ChangeSetItem[selValues.Length];
			var views = EditorView.ImportToProject(selValues);
			for(int i = 0; i < selValues.Length; i++) {
				items[i] = selValues[i].CreateChangeSetItem(views[i].Key);
			}
			return items;
		}
		/// <summary>
		/// Builds a change set with no import step and no keys.
		/// </summary>
		ChangeSetItem[] BuildDefaultChangeSet() {
			return SelectedValues.Cast<DXImageGalleryItem>().Select(x => x.CreateChangeSetItem()).ToArray();
		}
	}
	public class ImagePickerGalleryVectorPage : ImagePickerGalleryBasePage {
		public ImagePickerGalleryVectorPage(IImagePickerForm form) : base(form) { }
		protected override string TabCaption { get { return "Vector Images"; } }
		protected override IImageGalleryControl CreateGalleryPanel() {
			return new SvgImageGalleryControl { Dock = DockStyle.Fill };
		}
		protected override void LoadImageGalleryAsync() {
			DXSvgImageGalleryStorage.Default.LoadAsync();
		}
		protected override IResourcePickerProvider CreateResourcePickerProvider() {
			return new SvgResourcePickerUIWrapper(Form.EditValue, typeof(Utils.Svg.SvgImage), Form.ServiceProvider);
		}
		/// <summary>
		/// The selected gallery values are returned as they are, with no change set and no handler
		/// lookup.
		/// </summary>
		public override IEnumerable<object> GetValue() {
			return SelectedValues;
		}
		/// <summary>
		/// Virtual factory for collection image info. This version does not use the item argument.
		/// </summary>
		public virtual SvgImageInfo CreateCollectionImageInfo(DXImageGalleryItem item, string name, Utils.Svg.SvgBitmap svgBmp, string uri) {
			return new DXGallerySvgImageInfo(name, svgBmp, uri);
		}
	}
}
