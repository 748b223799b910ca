/*
 * Hosts an image picker: a tab strip lists gallery contents, and the selected content is shown
 * either in the built-in gallery or in a custom control that the content supplies. Setting Content
 * drives everything: it detaches the old content, either starts an asynchronous storage load and
 * populates the gallery or shows the cached custom control, then reapplies the filter UI and
 * search text. Storage loading is split across LoadStorage, the two load event handlers and
 * OnLoadComplete; while it runs, the search panel is disabled and a wait panel covers the control.
 * Drag, drop and double-click events from the gallery or the active custom content are re-raised
 * as this control's own events, with drop options taken from the current content.
 */
using DevExpress.Utils.Design.ImagePickerAddon;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking2010;
using System.Collections.Generic;
using DevExpress.XtraEditors;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Navigation;
using System.Linq;
namespace DevExpress.Utils.Design.ImagePickerAddon {
    public class ImageGalleryControl : XtraUserControl {
        private DevExpress.Utils.Design.WaitPanelControl waitPanel;
        /// <summary>
        /// Currently selected content; read and written only through the Content property so that
        /// every change runs OnContentChanged.
        /// </summary>
        GalleryContentBase fContent;
        /// <summary>
        /// The custom content now shown in place of the gallery, or null while the built-in gallery
        /// is visible; changed only through ActiveCustomContent so event handlers move with it.
        /// </summary>
        ICustomGalleryContent activeCustomContent;
        public event EventHandler FilterButtonClick;
        public event EventHandler HelpButtonClick;
        public event EventHandler AddToResourcesButtonClick;
        public event EventHandler ContentChanged;
        public event EventHandler DragItemMove;
        public event ItemDropEventHandler DragItemDrop;
        public event ItemClickEventHandler ItemDoubleClick;
        public event ItemClickEventHandler ItemRightClick;
        void RaiseDragItemMove() {
            if(DragItemMove != null)
                DragItemMove(this, EventArgs.Empty);
        }
        void RaiseDragItemDrop(GalleryItemEventArgs e) {
            if(DragItemDrop != null)
                DragItemDrop(this, e);
        }
        void RaiseItemDoubleClick(GalleryItemEventArgs e) {
            if(ItemDoubleClick != null)
                ItemDoubleClick(this, e);
        }
        void RaiseItemRightClick(GalleryItemEventArgs e) {
            if(ItemRightClick != null)
                ItemRightClick(this, e);
        }
        /// <summary>
        /// Custom contents keyed by GalleryContentBase.Key, so each custom control is created once
        /// and then only hidden or shown; they are disposed when this control is disposed.
        /// </summary>
        Dictionary<object, ICustomGalleryContent> customContentCache = new Dictionary<object, ICustomGalleryContent>();
        /// <summary>
        /// The size combo's design-time items are replaced with the filter model's size items,
        /// because CbSize_SelectedValueChanged casts EditValue to
        /// RasterContentFilterModel.SizeItem.
        /// </summary>
        public ImageGalleryControl() : base() {
            InitializeComponent();
            Gallery.EmptyText = "No image matches your filter. Change your selection in the Filter pane.";
            searchControl1.TextChanged += new EventHandler(SearchControl1_TextChanged);
            wuiButtons.ButtonClick += WuiButtons_ButtonClick;
            windowsUIButtonPanel1.ButtonClick += WuiButtons_ButtonClick;
            officeTab.SelectedItemChanged += OfficeTab_SelectedItemChanged;
            waitPanel = new DevExpress.Utils.Design.WaitPanelControl();
            this.Disposed += SvgGalleryControl_Disposed;
            cbSize.Properties.Items.Clear();
            cbSize.Properties.Items.AddRange(RasterContentFilterModel.GetSizeItems());
            cbSize.SelectedValueChanged += CbSize_SelectedValueChanged;
            Gallery.AllowItemDrag = true;
            Gallery.ScrollMode = DevExpress.XtraBars.Ribbon.Gallery.GalleryScrollMode.Smooth;
            Gallery.DragItemMove += (s, e) => RaiseDragItemMove();
            // Each gallery item event is re-raised with a GalleryItemEventArgs whose
            // DropImageOptions are filled by the current Content, so Content must be set before
            // items can be dragged or clicked.
            Gallery.DragItemDrop += (s, e) => RaiseDragItemDrop(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item)));
            Gallery.ItemDoubleClick += (s, e) => RaiseItemDoubleClick(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item)));
            Gallery.ItemRightClick += (s, e) => RaiseItemRightClick(new GalleryItemEventArgs(e.Item, GetDropImageOptions(e.Item)));
        }
        /// <summary>
        /// Reads through Content, so it may be used only while Content is non-null.
        /// </summary>
        DevExpress.Utils.Design.ImageGalleryStorage Storage {
            get{ return Content.Storage;}
        }
        CustomGalleryControlGallery Gallery {
            get { return galleryControl.Gallery as CustomGalleryControlGallery; }
        }

        /// <summary>
        /// Screen point at the bottom-right corner of the Filter button panel, where a filter popup
        /// can be anchored.
        /// </summary>
        public Point FilterPopupScreenLocation {
            get {
				return wuiButtons.Parent.PointToScreen(new Point(wuiButtons.Right, wuiButtons.Bottom));
			}
		}
        void CbSize_SelectedValueChanged(object sender, EventArgs e) {
            // Content is checked first because Storage reads through it; size changes before the
            // storage has loaded are ignored.
            if(Content != null && Storage.IsLoaded) {
                RasterContentFilterModel fm = Content.GetFilterModel<RasterContentFilterModel>();
                if(fm != null) {
                    fm.SetItemSize(((RasterContentFilterModel.SizeItem)cbSize.EditValue).ItemType);
                }
            }
        } 
        /// <summary>
        /// Each tab's Tag holds the GalleryContentBase that Init attached, so picking a tab
        /// switches the content.
        /// </summary>
        void OfficeTab_SelectedItemChanged(object sender, NavigationBarItemEventArgs e) {
            Content = e.Item.Tag as GalleryContentBase;
        }
        /// <summary>
        /// Clearing Content and ActiveCustomContent first runs the normal change path, which
        /// detaches the gallery and unsubscribes from the custom content before the cached custom
        /// controls are disposed.
        /// </summary>
        void SvgGalleryControl_Disposed(object sender, EventArgs e) {
            this.Disposed -= SvgGalleryControl_Disposed;
            this.Content = null;
            this.ActiveCustomContent = null;

            if(waitPanel != null && !waitPanel.IsDisposed) {
                this.waitPanel.Dispose();
            }
            foreach(var kv in customContentCache) {
                var c = kv.Value.Control;
                if(c != null && !c.IsDisposed) {
                    c.Dispose();
                }
            }
        }
        /// <summary>
        /// Rebuilds the tabs inside BeginUpdate/EndUpdate, one per content, with the content stored
        /// in the tab's Tag.
        /// </summary>
        public void Init(IList<GalleryContentBase> contents, int selectedIndex) {
            officeTab.BeginUpdate();
            try {
                officeTab.Items.Clear();
                foreach(GalleryContentBase c in contents) {                 
                    NavigationBarItem ni = new NavigationBarItem();
                    ni.Text = c.Caption;
                    ni.Tag = c;
                    officeTab.Items.Add(ni);
                }
            } finally {
                officeTab.EndUpdate();
            }
            // Selecting a tab raises SelectedItemChanged, which sets Content. With 3 contents,
            // selectedIndex 2 picks the third tab; selectedIndex 3 fails the Count - 1 >= 3 test
            // and selects nothing.
            officeTab.SelectedItem = officeTab.Items.Count - 1 >= selectedIndex ? officeTab.Items[selectedIndex] : null; ;
        }
        public GalleryContentBase Content {
            get { return fContent; }
            set {
                // Assigning the same instance again does nothing, so re-selecting the current tab
                // neither reloads nor repopulates.
                if(fContent == value) return;
                GalleryContentBase prev = fContent;
                fContent = value;
                OnContentChanged(prev, Content);
            }
        }
        void OnContentChanged(GalleryContentBase oldContent, GalleryContentBase newContent) {
            // Marks the previous content as no longer populated so it is rebuilt when it is
            // selected again.
            if(oldContent != null)
                oldContent.Populated = false;

            Gallery.OnContentChanged(oldContent, newContent);

            if(newContent != null) {
                var csc = newContent as ISupportCustomGalleryContent;
                // Plain content: hide any custom control, bring back the gallery, then start
                // loading the storage and populate with InitFilterUI as the callback.
                if(csc == null) {
                    if(ActiveCustomContent !=null) {
                        galleryControl.Visible = true;
                        ActiveCustomContent.Control.Visible = false;
                        ActiveCustomContent = null;
                    }
                    LoadStorage();
                    Gallery.Populate(InitFilterUI);
                    // If the storage was already loaded, LoadStorage returned at once and no load
                    // event will follow, so search and suggestions are applied here; otherwise
                    // OnLoadComplete applies them.
                    if(Storage.IsLoaded) {
                        UpdateSearch();
                        UpdateSuggestData();
                    }
                }else {
                    ICustomGalleryContent content = null;
                    // First visit to this custom content: its filter model is initialized if
                    // needed, the control is created, cached, and added hidden. BringToFront gives
                    // the fill-docked control the space left after the top panels are docked.
                    if(!customContentCache.TryGetValue(newContent.Key, out content)) {
                        if(!newContent.IsFilterModelInitialized)
                            newContent.InitFilterModel();
                        content = csc.CreateCustomContent();
                        customContentCache.Add(newContent.Key, content);
                        content.Control.Visible = false;
                        content.Control.Dock = DockStyle.Fill;
                        Controls.Add(content.Control);
                        content.Control.BringToFront();
                    }
                    if(ActiveCustomContent != null) {
                        ActiveCustomContent.Control.Visible = false;
                        ActiveCustomContent = null;
                    }
                    // The gallery is hidden and the custom control shown; setting
                    // ActiveCustomContent subscribes to its events before the filter UI and search
                    // are reapplied.
                    if(content != null) {
                        content.Control.Visible = true;
                        galleryControl.Visible = false;
                        ActiveCustomContent = content;
                        InitFilterUI();
                        UpdateSearch();
                    }
                }
            }
            if(ContentChanged != null)
                ContentChanged(this, EventArgs.Empty);

        }
        void InitFilterUI() {
            // The size combo is shown only for content that supports sizes. If the filter model is
            // initialized, the combo is set to the size item matching the model's ItemSize;
            // otherwise it falls back to the first item.
            cbSize.Visible = Content != null && Content.SupportSizes;
            if(cbSize.Visible) {
                if(Content.IsFilterModelInitialized) {
                    RasterContentFilterModel fm = Content.GetFilterModel<RasterContentFilterModel>();
                    if(fm != null) {
                        cbSize.SelectedItem = RasterContentFilterModel.GetSizeItems().FirstOrDefault(x=> x.ItemType == fm.ItemSize);
                    }
                } else {
                    cbSize.SelectedIndex = 0;
                }
            }
            // The Filter button is hidden when there is no content or the content hides it.
            wuiButtons.Buttons["Filter"].Properties.Visible = Content != null && Content.FilterButtonVisible;           
        }
        void SearchControl1_TextChanged(object sender, EventArgs e) {
            UpdateSearch();
        }
        /// <summary>
        /// The same search text goes to whichever view is active, so switching content keeps the
        /// text typed earlier.
        /// </summary>
        void UpdateSearch() {
            string needle = searchControl1.Text;
            if(ActiveCustomContent != null) {
                ActiveCustomContent.SetSearch(needle);
            } else {                
                Gallery.SetSearch(needle);
            }
        }
        public void SetSuggestion(List<string> suggestData) {
            Gallery.SetSuggestion(suggestData);
        }
        void UpdateSuggestData() {            
            Gallery.UpdateSuggestData();
        }
        /// <summary>
        /// Handlers are attached before LoadAsync so the start and completion events are not
        /// missed; a storage that is already loaded gets no handlers.
        /// </summary>
        protected void LoadStorage() {
            if(Storage.IsLoaded) return;
            Storage.LoadStarted += Storage_LoadStarted;
            Storage.LoadComplete += Storage_LoadComplete;
            Storage.LoadAsync();
        }

        void Storage_LoadStarted(object sender, EventArgs e) {
            // Each handler detaches itself, so a later load of the same storage starts from a
            // clean subscription.
            Storage.LoadStarted -= Storage_LoadStarted;
            DisableControls();
            ShowWaitPanel();
        }
        void Storage_LoadComplete(object sender, EventArgs e) {
            ((DevExpress.Utils.Design.ImageGalleryStorage)sender).LoadComplete -= Storage_LoadComplete;
            // A load that finishes after this control is disposed is ignored; otherwise the UI
            // update is posted through BeginInvoke so it runs on the control's thread, not on the
            // thread that raised LoadComplete.
            if(IsDisposed) return;
            Action a = OnLoadComplete;
            BeginInvoke(a);

        }
        /// <summary>
        /// Populates the gallery now that images are available, then undoes the load-start steps in
        /// reverse: the search panel is re-enabled and the wait panel removed before search and
        /// suggestions are applied.
        /// </summary>
        void OnLoadComplete() {
            Gallery.Populate(InitFilterUI);
            EnableControls();
            DestroyWaitPanel();
            UpdateSearch();
            UpdateSuggestData();
        }
        void ShowWaitPanel() {
            waitPanel.Dock = DockStyle.Fill;
            // The wait panel is parented only while a load is running and brought to the front so
            // it covers the gallery and panels.
            waitPanel.Parent = this;
            waitPanel.Visible = true;
            waitPanel.BringToFront();
        }
        void DestroyWaitPanel() {
            waitPanel.Visible = false;
            waitPanel.Parent = null;
        }
        void DisableControls() {
            panelSearch.Enabled = false;
        }
        void EnableControls() {
            panelSearch.Enabled = true;
        }
        void WuiButtons_ButtonClick(object sender, ButtonEventArgs e) {
            // Both button panels share this handler; the captions match the names given to the
            // buttons in InitializeComponent, and any other caption is ignored.
            switch(e.Button.Properties.Caption) {
                case "Filter":
                    RaiseFilterClick();
                    break;
                case "Help":
                    OnHelpButtonClick(e.Button as WindowsUIButton);                    
                    break;
                case "AddToResources":
                    RaiseAddToResourcesClick();
                    break;
            }
        }
        void OnHelpButtonClick(WindowsUIButton btn) {
            if(btn != null) {
                // Shows the Help button's SuperTip as a hint anchored to wuiButtons, then still
                // raises HelpButtonClick.
                var args = new ToolTipControllerShowEventArgs();
                args.SuperTip = btn.SuperTip;
                args.SelectedControl = wuiButtons;
                toolTipController1.ShowHint(args);
                args.SelectedControl = null;
            }
            RaiseHelpClick();
        }
        void RaiseHelpClick() {
            if(HelpButtonClick != null) HelpButtonClick(this, EventArgs.Empty); 
        }
        void RaiseFilterClick() {
            if(FilterButtonClick != null) FilterButtonClick(this, EventArgs.Empty);
        }
        void RaiseAddToResourcesClick() {
            if(AddToResourcesButtonClick != null) AddToResourcesButtonClick(this, EventArgs.Empty);
        }
        DropImageOptions GetDropImageOptions(GalleryItem galleryItem){
            DropImageOptions opt = new DropImageOptions();
            // Content fills the options for the given item, so this needs a non-null Content.
            Content.GetResultImage(opt, galleryItem);
            return opt;
        }
        /// <summary>
        /// The active custom content answers for its own selection; otherwise the gallery's single
        /// checked item is turned into a resource by the current content, or null comes back when
        /// nothing is checked.
        /// </summary>
        public IImageResource GetSelectedAsResource() {
            if(ActiveCustomContent != null) {
                return ActiveCustomContent.GetSelectedAsResource();
            }
            var item = Gallery.GetCheckedItem();
            return item != null? Content.GetItemAsResource(item): null;
        }
        ICustomGalleryContent ActiveCustomContent {
            get {
                return activeCustomContent;
            }
            set {
                // Keeps the previous value so OnActiveCustomContentChanged can unsubscribe from it
                // before subscribing to the new one.
                if(activeCustomContent == value) return;
                var prev = activeCustomContent;
                activeCustomContent = value;
                OnActiveCustomContentChanged(prev);
            }
        }       
        void OnActiveCustomContentChanged(ICustomGalleryContent prev) {
            if(prev != null) {
                UnsubsribeFromCustomContent(prev);
            }
            if(ActiveCustomContent != null) {
                SubsribeToCustomContent(ActiveCustomContent);
            }
        }
        void SubsribeToCustomContent(ICustomGalleryContent content) {
            content.DragItemMove += CustomContent_DragItemMove;
            content.DragItemDrop += CustomContent_DragItemDrop;
            content.ItemDoubleClick += CustomContent_ItemDoubleClick;
            content.ItemRightClick += CustomContent_ItemRightClick;
        }
        void UnsubsribeFromCustomContent(ICustomGalleryContent content) {
            content.DragItemMove -= CustomContent_DragItemMove;
            content.DragItemDrop -= CustomContent_DragItemDrop;
            content.ItemDoubleClick -= CustomContent_ItemDoubleClick;
            content.ItemRightClick -= CustomContent_ItemRightClick;
        }
        void CustomContent_DragItemMove(object sender, EventArgs e) {
            RaiseDragItemMove();
        }
        void CustomContent_DragItemDrop(object sender, GalleryItemEventArgs e) {
            RaiseDragItemDrop(e);
        }
        void CustomContent_ItemDoubleClick(object sender, GalleryItemEventArgs e) {
            RaiseItemDoubleClick(e);
        }
        void CustomContent_ItemRightClick(object sender, GalleryItemEventArgs e) {
        }
        private System.ComponentModel.IContainer components=null;
        /// <summary>
        /// The components container holds only the tooltip controller; the wait panel and cached
        /// custom controls are disposed in SvgGalleryControl_Disposed.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region Windows Form Designer generated code
        /// <summary>
        /// Builds the layout: a tab strip with AddToResources and Help buttons on top, a search row
        /// with the size combo and Filter button below it, and the gallery filling the rest in
        /// single-check radio mode.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions windowsUIButtonImageOptions1 = new DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImageGalleryControl));
            DevExpress.Utils.SuperToolTip superToolTip1 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipItem toolTipItem1 = new DevExpress.Utils.ToolTipItem();
            DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions windowsUIButtonImageOptions2 = new DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions();
            DevExpress.Utils.SuperToolTip superToolTip2 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipItem toolTipItem2 = new DevExpress.Utils.ToolTipItem();
            DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions windowsUIButtonImageOptions3 = new DevExpress.XtraBars.Docking2010.WindowsUIButtonImageOptions();
            DevExpress.Utils.SuperToolTip superToolTip3 = new DevExpress.Utils.SuperToolTip();
            DevExpress.Utils.ToolTipTitleItem toolTipTitleItem1 = new DevExpress.Utils.ToolTipTitleItem();
            DevExpress.Utils.ToolTipItem toolTipItem3 = new DevExpress.Utils.ToolTipItem();
            this.galleryControl = new DevExpress.Utils.Design.ImagePickerAddon.CustomGalleryControl();
            this.galleryControlClient1 = new DevExpress.XtraBars.Ribbon.GalleryControlClient();
            this.searchControl1 = new DevExpress.XtraEditors.SearchControl();
            this.panelSearch = new DevExpress.XtraEditors.PanelControl();
            this.cbSize = new DevExpress.XtraEditors.ComboBoxEdit();
            this.wuiButtons = new DevExpress.XtraBars.Docking2010.WindowsUIButtonPanel();
            this.toolTipController1 = new DevExpress.Utils.ToolTipController(this.components);
            this.panelTabs = new DevExpress.XtraEditors.PanelControl();
            this.officeTab = new DevExpress.XtraBars.Navigation.OfficeNavigationBar();
            this.windowsUIButtonPanel1 = new DevExpress.XtraBars.Docking2010.WindowsUIButtonPanel();
            ((System.ComponentModel.ISupportInitialize)(this.galleryControl)).BeginInit();
            this.galleryControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.searchControl1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelSearch)).BeginInit();
            this.panelSearch.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbSize.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelTabs)).BeginInit();
            this.panelTabs.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.officeTab)).BeginInit();
            this.SuspendLayout();
            // 
            // galleryControl
            // 
            this.galleryControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.galleryControl.Controls.Add(this.galleryControlClient1);
            this.galleryControl.Dock = DockStyle.Fill;
            this.galleryControl.Gallery.AllowFilter = false;
            this.galleryControl.Gallery.FixedImageSize = false;
            this.galleryControl.Gallery.ImageSize = new System.Drawing.Size(32, 32);
            this.galleryControl.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio;
            this.galleryControl.Location = new System.Drawing.Point(0, 62);
            this.galleryControl.Name = "galleryControl";
            this.galleryControl.Size = new System.Drawing.Size(516, 306);
            this.galleryControl.TabIndex = 2;
            this.galleryControl.Text = "galleryControl1";
            // 
            // galleryControlClient1
            // 
            this.galleryControlClient1.GalleryControl = galleryControl;
            this.galleryControlClient1.Location = new System.Drawing.Point(1, 1);
            this.galleryControlClient1.Size = new System.Drawing.Size(497, 304);
            // 
            // searchControl1
            // 
            this.searchControl1.Dock = DockStyle.Fill;
            this.searchControl1.Location = new System.Drawing.Point(7, 7);
            this.searchControl1.MaximumSize = new System.Drawing.Size(284, 0);
            this.searchControl1.Name = "searchControl1";
            this.searchControl1.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Repository.ClearButton(),
            new DevExpress.XtraEditors.Repository.SearchButton()});
            this.searchControl1.Size = new System.Drawing.Size(284, 20);
            this.searchControl1.TabIndex = 0;
            // 
            // panelSearch
            // 
            this.panelSearch.Controls.Add(this.searchControl1);
            this.panelSearch.Controls.Add(this.cbSize);
            this.panelSearch.Controls.Add(this.wuiButtons);
            this.panelSearch.Dock = DockStyle.Top;
            this.panelSearch.Location = new System.Drawing.Point(0, 28);
            this.panelSearch.Name = "panelSearch";
            this.panelSearch.Padding = new System.Windows.Forms.Padding(5);
            this.panelSearch.Size = new System.Drawing.Size(516, 34);
            this.panelSearch.TabIndex = 3;
            // 
            // cbSize
            // 
            this.cbSize.Dock = DockStyle.Right;
            this.cbSize.Location = new System.Drawing.Point(418, 7);
            this.cbSize.Name = "cbSize";
            this.cbSize.Properties.AllowFocused = false;
            this.cbSize.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.DropDown)});
            this.cbSize.Properties.Items.AddRange(new object[] {
            "32x32",
            "16x16",
            "Any size"});
            this.cbSize.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbSize.Size = new System.Drawing.Size(68, 20);
            this.cbSize.TabIndex = 2;
            this.cbSize.Visible = false;
            // 
            // wuiButtons
            // 
            this.wuiButtons.AllowGlyphSkinning = false;
            this.wuiButtons.ButtonInterval = 8;
            windowsUIButtonImageOptions1.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("windowsUIButtonImageOptions1.SvgImage")));
            windowsUIButtonImageOptions1.SvgImageSize = new System.Drawing.Size(16, 16);
            toolTipItem1.Text = "Filter";
            superToolTip1.Items.Add(toolTipItem1);
            this.wuiButtons.Buttons.AddRange(new DevExpress.XtraEditors.ButtonPanel.IBaseButton[] {
            new DevExpress.XtraBars.Docking2010.WindowsUIButton("Filter", false, windowsUIButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.Default, "", -1, true, superToolTip1, true, false, true, null, -1, false)});
            this.wuiButtons.ContentAlignment = ContentAlignment.MiddleRight;
            this.wuiButtons.Dock = DockStyle.Right;
            this.wuiButtons.Location = new System.Drawing.Point(486, 7);
            this.wuiButtons.Name = "wuiButtons";
            this.wuiButtons.Size = new System.Drawing.Size(23, 20);
            this.wuiButtons.TabIndex = 1;
            this.wuiButtons.Text = "windowsUIButtonPanel1";
            this.wuiButtons.ToolTipController = this.toolTipController1;
            this.wuiButtons.UseButtonBackgroundImages = false;
            // 
            // panelTabs
            // 
            this.panelTabs.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelTabs.Controls.Add(this.officeTab);
            this.panelTabs.Controls.Add(this.windowsUIButtonPanel1);
            this.panelTabs.Dock = DockStyle.Top;
            this.panelTabs.Location = new System.Drawing.Point(0, 0);
            this.panelTabs.Name = "panelTabs";
            this.panelTabs.Padding = new System.Windows.Forms.Padding(0, 0, 6, 0);
            this.panelTabs.Size = new System.Drawing.Size(516, 28);
            this.panelTabs.TabIndex = 4;
            // 
            // officeTab
            // 
            this.officeTab.AnimateItemPressing = false;
            this.officeTab.AppearanceItem.Normal.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.officeTab.AppearanceItem.Normal.Options.UseFont = true;
            this.officeTab.AutoSize = false;
            this.officeTab.BackColor = System.Drawing.Color.Transparent;
            this.officeTab.Dock = DockStyle.Fill;
            this.officeTab.ItemPadding = new System.Windows.Forms.Padding(8);
            this.officeTab.Location = new System.Drawing.Point(0, 0);
            this.officeTab.Name = "officeTab";
            this.officeTab.OptionsTabView.LineThickness = 2;
            this.officeTab.Size = new System.Drawing.Size(455, 28);
            this.officeTab.TabIndex = 1;
            this.officeTab.Text = "officeNavigationBar1";
            this.officeTab.ViewMode = DevExpress.XtraBars.Navigation.OfficeNavigationBarViewMode.Tab;
            // 
            // windowsUIButtonPanel1
            // 
            this.windowsUIButtonPanel1.AllowGlyphSkinning = false;
            windowsUIButtonImageOptions2.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("windowsUIButtonImageOptions2.SvgImage")));
            windowsUIButtonImageOptions2.SvgImageSize = new System.Drawing.Size(16, 16);
            toolTipItem2.Text = "Add selected image to project resources";
            superToolTip2.Items.Add(toolTipItem2);
            windowsUIButtonImageOptions3.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("windowsUIButtonImageOptions3.SvgImage")));
            windowsUIButtonImageOptions3.SvgImageSize = new System.Drawing.Size(16, 16);
            toolTipTitleItem1.Text = "About";
            toolTipItem3.LeftIndent = 6;
            toolTipItem3.Text = resources.GetString("toolTipItem3.Text");
            superToolTip3.Items.Add(toolTipTitleItem1);
            superToolTip3.Items.Add(toolTipItem3);
            this.windowsUIButtonPanel1.Buttons.AddRange(new DevExpress.XtraEditors.ButtonPanel.IBaseButton[] {
            new DevExpress.XtraBars.Docking2010.WindowsUIButton("AddToResources", false, windowsUIButtonImageOptions2, DevExpress.XtraBars.Docking2010.ButtonStyle.Default, "", -1, true, superToolTip2, true, false, true, null, -1, false),
            new DevExpress.XtraBars.Docking2010.WindowsUIButton("Help", false, windowsUIButtonImageOptions3, DevExpress.XtraBars.Docking2010.ButtonStyle.Default, "", -1, true, superToolTip3, true, false, true, null, -1, false)});
            this.windowsUIButtonPanel1.ContentAlignment = ContentAlignment.MiddleRight;
            this.windowsUIButtonPanel1.Dock = DockStyle.Right;
            this.windowsUIButtonPanel1.Location = new System.Drawing.Point(455, 0);
            this.windowsUIButtonPanel1.Name = "windowsUIButtonPanel1";
            this.windowsUIButtonPanel1.Size = new System.Drawing.Size(55, 28);
            this.windowsUIButtonPanel1.TabIndex = 0;
            this.windowsUIButtonPanel1.Text = "windowsUIButtonPanel1";
            this.windowsUIButtonPanel1.UseButtonBackgroundImages = false;
            // 
            // ImageGalleryControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.galleryControl);
            this.Controls.Add(this.panelSearch);
            this.Controls.Add(this.panelTabs);
            this.Name = "ImageGalleryControl";
            this.Size = new System.Drawing.Size(516, 368);
            ((System.ComponentModel.ISupportInitialize)(this.galleryControl)).EndInit();
            this.galleryControl.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.searchControl1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelSearch)).EndInit();
            this.panelSearch.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cbSize.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelTabs)).EndInit();
            this.panelTabs.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.officeTab)).EndInit();
            this.ResumeLayout(false);

        }
        DevExpress.XtraBars.Ribbon.GalleryControlClient galleryControlClient1;
        SearchControl searchControl1;
        PanelControl panelSearch;
        WindowsUIButtonPanel wuiButtons;
        ToolTipController toolTipController1;
        /// <summary>
        /// Its Gallery is read through the Gallery property as CustomGalleryControlGallery, which
        /// the rest of the class relies on.
        /// </summary>
        CustomGalleryControl galleryControl;
        PanelControl panelTabs;
        OfficeNavigationBar officeTab;
        private WindowsUIButtonPanel windowsUIButtonPanel1;


        private ComboBoxEdit cbSize;
        #endregion

    }

}
