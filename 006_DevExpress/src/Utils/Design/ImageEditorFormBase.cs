/*
 * Abstract design-time dialog for picking images: resource, raster, vector and font-icon pages are
 * built lazily as tabs, each shown only when the options' editing flags allow it. Callers build it
 * with options and must call InitServices before the form loads, because OnLoad builds tabs only
 * when a service provider is present. Window size, selected tab, resource type and per-gallery
 * state go through a property store, restored in the constructor and saved on closing. OK shows a
 * wait overlay that disables OK and hands work to the active page's ApplyChanged; the overlay is
 * hidden when the form closes or is disposed.
 */
using DevExpress.Design.CodeParser;
using DevExpress.Utils.UI;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System;
using DevExpress.Utils;
using System.Linq;
using System.Collections.Generic;
using DevExpress.LookAndFeel;
using DevExpress.Utils.ParametersForm;
using DevExpress.XtraTab;
using DevExpress.XtraBars.Ribbon;
using DevExpress.Skins;
using DevExpress.Utils.UI.Internal;
using DevExpress.XtraSplashScreen;
using DevExpress.Utils.Extensions;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.Utils.Design {
    public abstract class ImageEditorFormBase : DesignTimeEditorForm, ITopFormOptionsProvider, IImagePickerForm {
        IContainer components = null;
        PanelControl panelBottom;
        SimpleButton btnCancel;
        SimpleButton btnOk;
        XtraTabControl xtraTabControl1;
        PanelControl pnlContent;
        SimpleButton btnReset;
        IResourcePickerProvider resourcePickerController;
        IServiceProvider provider;
        /// <summary>
        /// Last result chosen: Cancel or OK from the buttons, or the value passed to
        /// Close(DialogResult); Close(result) sets only this field, not the DialogResult property.
        /// </summary>
        DialogResult result;
        /// <summary>
        /// Designer-style layout: OK, Cancel and a hidden Reset button go into the inherited button
        /// panel, with the inherited close button hidden, and the tab control fills pnlContent
        /// inside pnlFrame. Cancel is also the form's CancelButton, so Escape goes through
        /// OnCloseButtonClick too.
        /// </summary>
        void InitializeComponent() {
            this.panelBottom = new PanelControl();
            this.btnCancel = new SimpleButton();
            this.btnOk = new SimpleButton();
            this.xtraTabControl1 = new XtraTabControl();
            this.pnlContent = new PanelControl();
            this.btnReset = new SimpleButton();
            ((ISupportInitialize)(this.btnsPanel)).BeginInit();
            this.btnsPanel.SuspendLayout();
            this.pnlBottom.SuspendLayout();
            this.pnlMainForm.SuspendLayout();
            ((ISupportInitialize)(this.pnlFrame)).BeginInit();
            this.pnlFrame.SuspendLayout();
            ((ISupportInitialize)(this.panelBottom)).BeginInit();
            ((ISupportInitialize)(this.xtraTabControl1)).BeginInit();
            this.xtraTabControl1.SuspendLayout();
            ((ISupportInitialize)(this.pnlContent)).BeginInit();
            this.pnlContent.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnsPanel
            // 
            this.btnsPanel.Controls.Add(this.btnOk);
            this.btnsPanel.Controls.Add(this.btnCancel);
            this.btnsPanel.Controls.Add(this.btnReset);
            this.btnsPanel.Size = new Size(544, 29);
            this.btnsPanel.Controls.SetChildIndex(this.btnReset, 0);
            this.btnsPanel.Controls.SetChildIndex(this.btnCancel, 0);
            this.btnsPanel.Controls.SetChildIndex(this.btnOk, 0);
            this.btnsPanel.Controls.SetChildIndex(this.closeButton, 0);
            // 
            // pnlBottom
            // 
            this.pnlBottom.Location = new Point(0, 536);
            this.pnlBottom.Size = new Size(668, 55);
            // 
            // closeButton
            // 
            this.closeButton.Location = new Point(214, 0);
            this.closeButton.Size = new Size(90, 29);
            this.closeButton.Visible = false;
            // 
            // pnlMainForm
            // 
            this.pnlMainForm.Size = new Size(668, 591);
            // 
            // pnlFrame
            // 
            this.pnlFrame.Controls.Add(this.pnlContent);
            this.pnlFrame.Padding = new Padding(24, 24, 24, 22);
            this.pnlFrame.Size = new Size(668, 536);
            // 
            // panelBottom
            // 
            this.panelBottom.Location = new Point(0, 0);
            this.panelBottom.Name = "panelBottom";
            this.panelBottom.Size = new Size(200, 100);
            this.panelBottom.TabIndex = 0;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new Point(389, 0);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 29);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.AllowFocus = false;
            this.btnCancel.Click += new EventHandler(this.OnCloseButtonClick);
            // 
            // btnOk
            // 
            this.btnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOk.Location = new Point(309, 0);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(75, 29);
            this.btnOk.TabIndex = 0;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new EventHandler(this.OnOkButtonClick);
            this.btnOk.AllowFocus = false;
            // 
            // xtraTabControl1
            // 
            this.xtraTabControl1.Dock = DockStyle.Fill;
            this.xtraTabControl1.Location = new Point(0, 0);
            this.xtraTabControl1.Name = "xtraTabControl1";
            this.xtraTabControl1.Size = new Size(620, 490);
            this.xtraTabControl1.TabIndex = 2;
            // 
            // pnlContent
            // 
            this.pnlContent.BorderStyle = BorderStyles.NoBorder;
            this.pnlContent.Controls.Add(this.xtraTabControl1);
            this.pnlContent.Dock = DockStyle.Fill;
            this.pnlContent.Location = new Point(24, 24);
            this.pnlContent.Name = "pnlContent";
            this.pnlContent.Size = new Size(620, 490);
            this.pnlContent.TabIndex = 3;
            // 
            // btnReset
            // 
            this.btnReset.Location = new Point(469, 0);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new Size(75, 29);
            this.btnReset.TabIndex = 2;
            this.btnReset.Text = "Reset";
            this.btnReset.Click += new EventHandler(this.OnResetClick);
            this.btnReset.AllowFocus = false;
            this.btnReset.Visible = false;
            // 
            // ImageEditorFormBase
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(668, 591);
            this.MinimumSize = new Size(684, 639);
            this.MaximizeBox = false;
            this.MinimumSize = new Size(684, 639);
            this.Name = "DXImagePickerForm";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Image Picker";
            this.Controls.SetChildIndex(this.pnlMainForm, 0);
            ((ISupportInitialize)(this.btnsPanel)).EndInit();
            this.btnsPanel.ResumeLayout(false);
            this.pnlBottom.ResumeLayout(false);
            this.pnlBottom.PerformLayout();
            this.pnlMainForm.ResumeLayout(false);
            ((ISupportInitialize)(this.pnlFrame)).EndInit();
            this.pnlFrame.ResumeLayout(false);
            ((ISupportInitialize)(this.panelBottom)).EndInit();
            ((ISupportInitialize)(this.xtraTabControl1)).EndInit();
            this.xtraTabControl1.ResumeLayout(false);
            ((ISupportInitialize)(this.pnlContent)).EndInit();
            this.pnlContent.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        /// <summary>
        /// Turns on form skinning globally once, before any picker form is created.
        /// </summary>
        static ImageEditorFormBase() {
            DevExpress.Skins.SkinManager.EnableFormSkins();
        }
        public ImageEditorFormBase() : this(null) { }
        public ImageEditorFormBase(bool useDefaultPicker, bool allowMultiSelect, Size? desiredImageSize) : this(new DXImagePickerFormOptions(useDefaultPicker, allowMultiSelect, desiredImageSize)) { }
        /// <summary>
        /// Options must be set before RestorePropertiesCore reads them; a null value here is
        /// replaced by CreateOptions on first access, which happens during this constructor.
        /// </summary>
        public ImageEditorFormBase(ImagePickerFormOptions options) {
            this.options = options;
            // InitializeComponent overwrites the inherited bottom and frame padding (the frame
            // gets 24,24,24,22), so the values the base form set are captured here and put back
            // after the restore.
            var paddingBottomState = pnlBottom.Padding;
            var paddingFrameState = pnlFrame.Padding;
            InitializeComponent();
            // Restores the saved size and resource type; no tab pages exist yet, so its
            // per-gallery loop visits nothing at this point.
            RestorePropertiesCore();
            pnlBottom.Padding = paddingBottomState;
            pnlFrame.Padding = paddingFrameState;
            LockWindow = true;
        }
        /// <summary>
        /// OnLoad builds nothing without a provider, so this must run before the form loads. The
        /// controller is kept only to build the resource page, and the change-set handlers go to
        /// the raster page, which this access creates, only when raster editing is on.
        /// </summary>
        public virtual void InitServices(IServiceProvider provider, IResourcePickerProvider controller, Dictionary<DXImageGalleryResourceType, IChangeSetHandler> handler = null) {
            this.provider = provider;
            this.resourcePickerController = controller;
            if(SupportRaster)
                DXImageGalleryPage.ChangeSetHander = handler;
        }
        public IServiceProvider ServiceProvider { get { return provider; } }
        /// <summary>
        /// The supplied provider is asked first; the base lookup runs when there is no provider or
        /// it returns null.
        /// </summary>
        protected override object GetService(Type service) { return provider?.GetService(service) ?? base.GetService(service); }
        /// <summary>
        /// Read from the selected page, not from the controller passed to InitServices, so it is
        /// null until a picker page is selected.
        /// </summary>
        public IResourcePickerProvider Controller { get { return ActivePage?.Controller; } }
        protected internal ImageEditorView EditorView { get { return Controller?.EditorView; } }
        public XtraTabControl TabControl { get { return xtraTabControl1; } }
        protected override void OnLoad(EventArgs e) {
            base.OnLoad(e);
            InitializeControls();
        }
        /// <summary>
        /// Order matters: tabs must exist and one must be selected before EditorView, reached
        /// through the active page's controller, can be set up, and the reset button state depends
        /// on the selected page.
        /// </summary>
        void InitializeControls() {
            if(ServiceProvider == null)
                return;
            InitializeTabs();
            InitImageEditorView();
            InitButtons();
        }
        protected virtual void InitializeTabs() {
            TabControl.LookAndFeel.UpdateStyleSettings();
            if(SupportResources)
                TabControl.TabPages.Add(ResourcePickerPage);
            if(SupportRaster)
                TabControl.TabPages.Add(DXImageGalleryPage);
            if(SupportVector) {
                TabControl.TabPages.Add(SvgImageGalleryPage);
                if(FontIcons.IsIconFontAvailable)
                    TabControl.TabPages.Add(FontIconGalleryPage);
            }
            // Default selection is the first tab when the source is Resources, else the second; a
            // saved index overrides it. Example: with resources and raster enabled and nothing
            // saved, the Default source gives 1, so the raster tab is selected.
            int index = Options.ImageSource == DXImageGalleryImageSource.Resources ? 0 : 1;
            // Subscribed before the index is set so that restoring the selection notifies the
            // newly selected page; the cast expects every tab to be an ImagePickerPageBase.
            TabControl.SelectedPageChanged += (sender, e) => ((ImagePickerPageBase)e.Page).SelectedPage();
            TabControl.SelectedTabPageIndex = Store.RestoreProperty(nameof(TabControl.SelectedTabPageIndex), index);
            // Each page's view loads its resources here, whether that page is selected or not.
            TabControl.TabPages.Cast<ImagePickerPageBase>().ForEach((page) => page.EditorView.LoadResources());
        }
        /// <summary>
        /// Tabs that are not gallery pages, such as the resource page, are skipped.
        /// </summary>
        void ForeachGalleryTab(Action<ImagePickerGalleryBasePage> action) {
            for(int i = 0; i < TabControl.TabPages.Count; i++)
                if(TabControl.TabPages[i] is ImagePickerGalleryBasePage galleryPage)
                    action(galleryPage);
        }
        void InitImageEditorView() { EditorView.ContentShowMode = Options.PickerContentShowMode; }
        void InitButtons() { SetResetButtonEnabled(TabControl.SelectedTabPage is ImagePickerGalleryBasePage); }
        /// <summary>
        /// Cancel path: unlocks the window and records Cancel in both the property and the result
        /// field before the base handler runs.
        /// </summary>
        protected override void OnCloseButtonClick(object sender, EventArgs e) {
            LockWindow = false;
            DialogResult = result = DialogResult.Cancel;
            base.OnCloseButtonClick(sender, e);
        }
        void OnOkButtonClick(object sender, EventArgs e) {
            PerformApplyChanges();
        }
        public bool LockWindow { get; set; }
        /// <summary>
        /// OK path, also callable from outside the form: unlocks the window, records OK, then
        /// applies the active page's changes.
        /// </summary>
        public void PerformApplyChanges() {
            LockWindow = false;
            DialogResult = result = DialogResult.OK;
            ApplyChangesCore();
        }
        void ApplyChangesCore() {
            // Called from another thread, it re-enters on the UI thread through Invoke, because it
            // touches controls.
            if(InvokeRequired) {
                Invoke(new Action(() => ApplyChangesCore()));
                return;
            }
            // The overlay disables OK while the active page applies; it is removed in OnFormClosed
            // or Dispose, not here.
            ShowWaitPanel();
            ActivePage.ApplyChanged();
        }
        protected virtual void OnResetClick(object sender, EventArgs e) {
            // The cast expects a gallery page to be selected, the only case in which InitButtons
            // enables this button; a null list of checked items is skipped.
            List<GalleryItem> checkedItems = ((ImagePickerGalleryBasePage)TabControl.SelectedTabPage).ImageGalleryPanel.GalleryControl.GetCheckedItems();
            if(checkedItems != null)
                foreach(GalleryItem item in checkedItems) {
                    item.Checked = false;
                }
            SetResetButtonEnabled(false);
        }
        public void Close(DialogResult result) {
            this.result = result;
            Close();
        }
        /// <summary>
        /// State is saved on every closing attempt, before the base handlers run.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e) {
            SavePropertiesCore();
            base.OnClosing(e);
        }
        protected override void OnFormClosed(FormClosedEventArgs e) {
            base.OnFormClosed(e);
            HideWaitPanel();
        }
        OverlayFormController overlayFormController;
        /// <summary>
        /// Created on first use, so a form that never shows the overlay allocates none.
        /// </summary>
        protected OverlayFormController OverlayFormController { get { return overlayFormController ?? (overlayFormController = new OverlayFormController()); } }
        public void ShowWaitPanel() {
            OverlayFormController.ShowOverlay(TabControl, LookAndFeel.ActiveSkinName);
            SetOkButtonEnabled(false);
        }
        public void HideWaitPanel() {
            SetOkButtonEnabled(true);
            OverlayFormController.HideOverlay();
        }
        public bool IsOverlayVisible { get { return OverlayFormController.IsOverlayVisible; } }
        /// <summary>
        /// Null if the base store is not an ImagePickerFormPropertyStore; CreatePropertyStore
        /// supplies that type.
        /// </summary>
        public ImagePickerFormPropertyStore Store { get { return base.Store as ImagePickerFormPropertyStore; } }
        protected override PropertyStore CreatePropertyStore() { return new ImagePickerFormPropertyStore(RegistryStorePath); }
        /// <summary>
        /// Each gallery tab saves its own state first; then the resource type, window size and
        /// selected tab index are added, and Store writes them all out.
        /// </summary>
        protected virtual void SavePropertiesCore() {
            ForeachGalleryTab((x) => x.SaveProperties());
            Store.AddProperty(nameof(Options.ResourceType), Options.ResourceType);
            Store.AddProperty(nameof(Size), Size);
            Store.AddProperty(nameof(TabControl.SelectedTabPageIndex), TabControl.SelectedTabPageIndex);
            Store.Store();
        }
        protected virtual void RestorePropertiesCore() {
            Store.Restore();
            // Current values act as defaults, so they stay when nothing was saved.
            Size = Store.RestoreProperty<Size>(nameof(Size), Size);
            var resType = Store.RestoreProperty<DXImageGalleryResourceType>(nameof(Options.ResourceType), Options.ResourceType); 
            // A saved ImageAssembly type is taken only when direct use of library images is
            // allowed; otherwise the current resource type is kept.
            if(resType != DXImageGalleryResourceType.ImageAssembly || Options.AllowDevExpressImagesDirectUsage)
                Options.ResourceType = resType;
            ForeachGalleryTab((x) => x.RestoreProperties());
        }
        /// <summary>
        /// Null when no tab is selected or the selected tab is not a picker page.
        /// </summary>
        public object EditValue { get { return (TabControl?.SelectedTabPage as ImagePickerPageBase)?.EditValue; } }
        ImagePickerFormOptions options;
        /// <summary>
        /// Built lazily by the subclass when no options were passed to the constructor.
        /// </summary>
        public ImagePickerFormOptions Options { get { return options ?? (options = CreateOptions()); } }
        public void SetResetButtonVisibility(bool visibility) {
            btnReset.Visible = visibility;
            // The button panel must lay out again after a visibility change.
            btnsPanel.LayoutChanged();
        }
        public void SetResetButtonEnabled(bool enabled) {
            btnReset.Enabled = enabled;
        }
        public void SetOkButtonEnabled(bool enabled) {
            btnOk.Enabled = enabled;
        }
        bool ITopFormOptionsProvider.AllowMultiSelect { get { return Options.AllowGalleryMultiSelect; } }
        Size? ITopFormOptionsProvider.DesiredImageSize { get { return Options.DesiredImageSize; } }
        DXImageGalleryResourceType ITopFormOptionsProvider.ResourceType { get { return Options.ResourceType; } }
        /// <summary>
        /// While LockDispose is set, disposal is skipped entirely, including the base call;
        /// otherwise the editor view model is disposed and any wait overlay is closed.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(LockDispose)
                return;
            if(disposing) {
                EditorView?.ViewModel?.Dispose();
                HideWaitPanel();
                if(components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }
        public abstract void LoadData();
        public abstract void DataLoaded();
        protected abstract ImagePickerFormOptions CreateOptions();
        public abstract bool IsAsync { get; }
        public ImagePickerPageBase ActivePage { get { return TabControl.SelectedTabPage as ImagePickerPageBase; } }
        /// <summary>
        /// Each Support flag tests one bit of Options.EditingType.
        /// </summary>
        protected bool SupportResources { get { return (Options.EditingType & ImageTypeEditing.Resources) != 0; } }
        ImagePickerResourcePage resourcePickerPage;
        /// <summary>
        /// Created on first access and cached with the controller held at that moment, so reading
        /// it before InitServices builds it with a null controller.
        /// </summary>
        public ImagePickerResourcePage ResourcePickerPage { get { return resourcePickerPage ?? (resourcePickerPage = new ImagePickerResourcePage(resourcePickerController, this)); } }
        protected bool SupportRaster { get { return (Options.EditingType & ImageTypeEditing.Raster) != 0; } }
        ImagePickerGalleryRasterPage dxImageGalleryPage;
        /// <summary>
        /// Null when raster editing is off, which is why InitServices checks SupportRaster before
        /// using it.
        /// </summary>
        public ImagePickerGalleryRasterPage DXImageGalleryPage { get { return SupportRaster ? dxImageGalleryPage ?? (dxImageGalleryPage = new ImagePickerGalleryRasterPage(this)) : null; } }
        protected bool SupportVector { get { return (Options.EditingType & ImageTypeEditing.Vector) != 0; } }
        ImagePickerGalleryVectorPage svgImageGalleryPage;
        public ImagePickerGalleryVectorPage SvgImageGalleryPage { get { return SupportVector ? svgImageGalleryPage ?? (svgImageGalleryPage = new ImagePickerGalleryVectorPage(this)) : null; } }
        ImagePickerGalleryFontIconPage fontIconGalleryPage;
        ImagePickerGalleryFontIconPage FontIconGalleryPage { 
            get {
                // Uses the same condition InitializeTabs applies when adding this tab.
                return SupportVector && FontIcons.IsIconFontAvailable ? fontIconGalleryPage ?? (fontIconGalleryPage = new ImagePickerGalleryFontIconPage(this)) : null;
            }
        }
    }
    /// <summary>
    /// Holds at most one overlay handle: ShowOverlay does nothing while one is open, and
    /// HideOverlay closes and forgets it, so repeated show or hide calls have no extra effect.
    /// </summary>
    public class OverlayFormController {
        IOverlaySplashScreenHandle handle;
        public OverlayFormController() {
            handle = null;
        }
        public void ShowOverlay(Control owner, string activeSkinName) {
            if(handle == null)
                handle = SplashScreenManager.ShowOverlayForm(owner, false, false, null, null, 200, null, null, activeSkinName, null, null, null, null, null, null, null, null);
        }
        public void HideOverlay() {
            if(handle != null) {
                handle.Close();
                handle = null;
            }
        }
        public bool IsOverlayVisible { get { return handle != null; } }
    }
    /// <summary>
    /// Loading indicator kept out of the toolbox: a borderless, transparent, non-focusable picture
    /// editor with a fixed skin, showing that skin's big loading image.
    /// </summary>
    [ToolboxItem(false)]
    public class WaitPanelControl : PictureEdit {
        public WaitPanelControl() {
            BackColor = Color.Transparent;
            BorderStyle = BorderStyles.NoBorder;
            Properties.AllowFocused = Properties.ShowMenu = false;
            LookAndFeel.SkinName = "Office 2010 Silver";
            LookAndFeel.UseDefaultLookAndFeel = false;
            Image = CommonSkins.GetSkin(LookAndFeel)[CommonSkins.SkinLoadingBig].Image.Image;
        }
    }
}
