/*
 * Provides the WinForms project settings page, covering skin and palette, default font, DirectX,
 * DPI awareness, application UI mode, touch scale factor and bonus skins. When it loads outside
 * design mode, it builds a controller, listens to the controller's property changes and binds each
 * editor two-way to a controller property through converter handlers, so most edits reach the
 * controller without explicit code. Radio-style groups share one controller property: each editor
 * holds its own mode in Tag, and the converters turn that into Checked true or false. When the
 * controller's Skin or CustomPalettes changes, the palette gallery is rebuilt, including a
 * "Custom" group and create, rename and delete context buttons. Palette dialogs write their
 * results to the controller and patch the gallery items directly.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Linq;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.DPI;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Html;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Localization.Internal;
using DevExpress.Utils.Menu;
using DevExpress.Utils.Text;
using DevExpress.Skins;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Design;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Helpers;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;
using DevExpress.LookAndFeel;
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Data.Utils;
using DevExpress.Utils.Design.Extensions;
using DevExpress.Design;
using DevExpress.Design.Tag;
using DevExpress.Design.Properties;
namespace DevExpress.Utils.Design {
    public class WinFormsSettingsView : WinSettingsViewBase {
        /// <summary>
        /// Stays null until OnLoad creates it, so the converters and click handlers that read
        /// Controller assume OnLoad has already run.
        /// </summary>
        WinFormsSettingsViewController controller;
        /// <summary>
        /// Set as the rename editor's ErrorText when the typed name matches any built-in or custom
        /// palette.
        /// </summary>
        const string PaletteNameValidationErrorMessage = @"A palette with this name already exists!";
        /// <summary>
        /// Recreated by CreateSuperTips on every Skin change; the edit tip goes to btnPaletteAction
        /// and the other three go to the gallery context buttons.
        /// </summary>
        SuperToolTip createPaletteToolTip, renamePaletteToolTip, editPaletteToolTip, deletePaletteToolTip;
        System.ComponentModel.IContainer components;
        TablePanel layoutPanel;
        WinSettingsViewLabel labelSkinName;
        WinSettingsViewSkinPopupGalleryEdit pgSkin;
        WinSettingsViewLabel labelSkinPalette;
        WinSettingsViewCaption labelFontOptions;
        WinSettingsViewCaption labelSkinOptions;
        WinSettingsViewCaption labelDirectXOptions;
        WinSettingsViewCheckEdit ceUseDirectX;
        WinSettingsViewButton btnChooseFont;
        XtraScrollableControl scrollableControl;
        WinSettingsViewLabel labelFooter;
        WinSettingsViewTouchApplicationUIEdit ceUseTouchUI;
        WinSettingsViewTextEdit teTouchScaleFactor;
        WinSettingsViewLabel labelTouchScaleFactor;
        WinSettingsViewCaption labelDpiAwarenessOptions;
        WinSettingsViewCaption labelApplicationUIOptions;
        PanelControl contentPanel;
        TablePanel fontVLayoutPanel1;
        TablePanel fontVLayoutPanel2;
        TablePanel fontHLayoutPanel;
        WinSettingsViewDefaultFontBehaviorEdit ceDefaultFontBehavior;
        WinSettingsViewSegoeUIFontBehaviorEdit ceSegoeUIFontBehavior;
        WinSettingsViewTahomaFontBehaviorEdit ceTahomaFontBehavior;
        WinSettingsViewWindowsDefaultFontBehaviorEdit ceWindowsDefaultFontBehavior;
        WinSettingsViewMessageBoxFontBehaviorEdit ceMessageBoxFontBehavior;
        WinSettingsViewCustomFontBehaviorEdit ceCustomFontBehavior;
        WinSettingsViewFontEdit feFont;
        WinSettingsViewCheckEdit ceRegisterBonusSkins;
        TablePanel paletteLayoutPanel;
        WinSettingsViewButton btnPaletteAction;
        WinSettingsViewPalettePopupGalleryEdit pgPalette;
        WinSettingsViewDefaultApplicationUIEdit ceUseDefaultUI;
        WinSettingsViewCompactApplicationUIEdit ceUseCompactUI;
        WinSettingsViewPerMonitorDpiAwarenessEdit cePerMonitorDpiAwareness;
        WinSettingsViewSystemDpiAwarenessEdit ceSystemDpiAwareness;
        WinSettingsViewDefaultDpiAwarenessEdit ceNoneDpiAwareness;
        LabelControl labelCustomSkinAdvice;
        /// <summary>
        /// Both constructors build the same control tree and stamp the view's Tag with the designer
        /// view guid; only this one leaves Host to the base default.
        /// </summary>
        public WinFormsSettingsView() {
            InitializeComponent();
            this.Tag = WinFormsSettingsDesignerGuids.ViewGuid;
        }
        /// <summary>
        /// The host service provider passed to the base becomes Host, which later supplies
        /// ILookAndFeelService for the palette dialogs and the message boxes.
        /// </summary>
        public WinFormsSettingsView(IServiceProvider host) : base(host) {
            InitializeComponent();
            this.Tag = WinFormsSettingsDesignerGuids.ViewGuid;
        }
        /// <summary>
        /// Fills the skin gallery; OnLoad calls this after the controller is initialized and before
        /// OnBind pushes the controller's Skin into pgSkin.
        /// </summary>
        void InitializeControls() {
            pgSkin.Initialize();
        }
        /// <summary>
        /// The handler is attached before Initialize, so any Skin or CustomPalettes change raised
        /// during initialization already rebuilds the palette gallery. OnBind runs last, so the
        /// bindings read fully initialized controller values.
        /// </summary>
        protected override void OnLoad(EventArgs e) {
            base.OnLoad(e);
            if (ShouldInitializeController) {
                controller = CreateControllerCore();
                controller.PropertyChanged += OnControllerPropertyChanged;
                controller.Initialize();
                controller.EnsureCustomPalettesDesignTimeLoaded();
                InitializeControls();
                OnBind();
            }
        }
        /// <summary>
        /// Returns false on a design surface, so the designer shows the controls without a
        /// controller or bindings; derived views can override this.
        /// </summary>
        protected virtual bool ShouldInitializeController {
            get {
                if(DesignMode)
                    return false;
                return true;
            }
        }
        /// <summary>
        /// Overridable factory; the controller it returns gets its services from
        /// CreateServiceContainer.
        /// </summary>
        protected virtual WinFormsSettingsViewController CreateControllerCore() {
            return new WinFormsSettingsViewController(CreateServiceContainer());
        }
        /// <summary>
        /// The container hands the controller this view, its LookAndFeel and the host provider.
        /// </summary>
        protected virtual DevExpress.Design.UI.IServiceContainer CreateServiceContainer() {
            return new WinFormsSettingsViewServiceContainer(this, LookAndFeel, Host);
        }
        /// <summary>
        /// Each Bind takes the source, the control property, the data member, then a handler that
        /// turns the editor value into the controller value and one that does the reverse. The
        /// radio groups (UI mode, font behavior, DPI) bind several editors to one member, and
        /// feFont is bound three times: Enabled follows the Custom radio, while DisplayText and
        /// SelectedItem follow the controller. The last binding enables the whole view only while
        /// ControllerStatus is Default.
        /// </summary>
        internal void OnBind() {
            pgSkin.Bind(Controller, "EditValue", "Skin", SkinNameToSkinItemConvertHandler, SkinItemToSkinNameConvertHandler);
            pgPalette.Bind(Controller, "EditValue", "Palette", PaletteNameToPaletteItemConvertHandler, PaletteItemToPaletteNameConvertHandler);
            pgPalette.Bind(Controller, "Enabled", "ShowPalettes", null, null);
            paletteLayoutPanel.Bind(Controller, "Enabled", "ShowPalettes", null, null);
            feFont.Bind(ceCustomFontBehavior, "Enabled", "Checked");
            btnChooseFont.Bind(ceCustomFontBehavior, "Enabled", "Checked");
            ceUseDirectX.Bind(Controller, "Checked", "UseDirectX");
            ceUseTouchUI.Bind(Controller, "Checked", "ApplicationUI", BooleanToApplicationUIModeConverterHandler, ApplicationUIModeToBooleanConverterHandler);
            ceUseDefaultUI.Bind(Controller, "Checked", "ApplicationUI", BooleanToApplicationUIModeConverterHandler, ApplicationUIModeToBooleanConverterHandler);
            ceUseCompactUI.Bind(Controller, "Checked", "ApplicationUI", BooleanToApplicationUIModeConverterHandler, ApplicationUIModeToBooleanConverterHandler);
            teTouchScaleFactor.Bind(Controller, "EditValue", "TouchScaleFactor");
            teTouchScaleFactor.Bind(ceUseTouchUI, "Enabled", "Checked");
            labelTouchScaleFactor.Bind(ceUseTouchUI, "Enabled", "Checked");
            feFont.Bind(Controller, "DisplayText", "FontString");
            ceRegisterBonusSkins.Bind(Controller, "Checked", "RegisterBonusSkins");
            ceDefaultFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            ceSegoeUIFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            ceTahomaFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            ceWindowsDefaultFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            ceMessageBoxFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            ceCustomFontBehavior.Bind(Controller, "Checked", "FontBehavior", BooleanToFontBehaviorConvertHandler, FontBehaviorToBooleanConvertHandler);
            feFont.Bind(Controller, "SelectedItem", "DisplayFont", FontFamilyToFontConvertHandler, FontToFontFamilyConvertHandler);
            ceNoneDpiAwareness.Bind(Controller, "Checked", "DpiAwarenessMode", BooleanToDpiAwarenessModeConvertHandler, NoneDpiAwarenessModeToBooleanConvertHandler);
            ceSystemDpiAwareness.Bind(Controller, "Checked", "DpiAwarenessMode", BooleanToDpiAwarenessModeConvertHandler, SystemDpiAwarenessModeToBooleanConvertHandler);
            cePerMonitorDpiAwareness.Bind(Controller, "Checked", "DpiAwarenessMode", BooleanToDpiAwarenessModeConvertHandler, PerMonitorDpiAwarenessModeToBooleanConvertHandler);
            this.Bind(Controller, "Enabled", "ControllerStatus", BooleanToControllerStatusConvertHandler, ControllerStatusToBooleanConvertHandler);
        }
        /// <summary>
        /// A checked box writes its own Tag mode, and an unchecked one writes back the current
        /// Controller.ApplicationUI. For example, checking Compact sets Compact, and the Default
        /// box unchecking as a result writes Compact again instead of overwriting it.
        /// </summary>
        void BooleanToApplicationUIModeConverterHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(WinFormsSettingsViewController.ApplicationUIMode))
                return;
            var modeValue = ((Binding)sender).Control.Tag.CastTo<WinFormsSettingsViewController.ApplicationUIMode>();
            bool convertedValue = (bool)cevent.Value;
            cevent.Value = convertedValue ? modeValue : Controller.ApplicationUI;
        }
        /// <summary>
        /// A box shows as checked only when the controller mode equals its Tag; a mode that matches
        /// no Tag leaves every box unchecked.
        /// </summary>
        void ApplicationUIModeToBooleanConverterHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(bool))
                return;
            var modeValue = ((Binding)sender).Control.Tag.CastTo<WinFormsSettingsViewController.ApplicationUIMode>();
            cevent.Value = EqualityHelper.AreEqual(cevent.Value, modeValue);
        }
        /// <summary>
        /// Turns the selected SkinItem into the encoded name string, which carries the compact
        /// flag; a value that is not a SkinItem, such as null, passes through unchanged.
        /// </summary>
        void SkinItemToSkinNameConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(object)) return;
            var skin = cevent.Value as SkinItem;
            if(skin != null) {
                cevent.Value = SkinEngineHelper.EncodeSkinName(skin.Name, skin.Compact);
            }
        }
        /// <summary>
        /// Decodes the compact flag from the name, maps the default skin name to the shared default
        /// skin item, and otherwise looks the name up in Controller.Skins, falling back to the
        /// first skin for an unknown name. A compact name is wrapped in CompactSkinItem; a null or
        /// empty name is left as is.
        /// </summary>
        void SkinNameToSkinItemConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(SkinItem)) return;
            var skinName = cevent.Value as string;
            if(!string.IsNullOrEmpty(skinName)) {
                bool compact;
                skinName = SkinEngineHelper.DecodeSkinName(skinName, out compact);
                var skin = DefaultWinFormsProjectSettings.IsDefaultSkin(skinName) ? DefaultWinFormsProjectSettings.Skin :
                    Controller.Skins.GetSkin(skinName, () => Controller.Skins.First());
                cevent.Value = compact ? new CompactSkinItem(skin) : skin;
            }
        }
        /// <summary>
        /// The default-kind palette is stored under Skin.DefaultSkinPaletteName rather than its own
        /// Name.
        /// </summary>
        void PaletteItemToPaletteNameConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(object)) return;
            var palette = cevent.Value as PaletteItem;
            if(palette != null) {
                cevent.Value = palette.Kind == PaletteKind.Default ? Skin.DefaultSkinPaletteName : palette.Name;
            }
        }
        /// <summary>
        /// Lookup order is custom palettes first, then the skin's palettes, then the skin's default
        /// palette, so an unknown name still yields a palette item.
        /// </summary>
        void PaletteNameToPaletteItemConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(PaletteItem)) return;
            var paletteName = cevent.Value as string;
            if(!string.IsNullOrEmpty(paletteName)) {
                cevent.Value = Controller.CustomPalettes.GetPalette(paletteName, () => Controller.Palettes.GetPalette(paletteName, () => Controller.Palettes.GetDefaultPalette()));
            }
        }
        /// <summary>
        /// Only Default maps to true, so every other status disables the view.
        /// </summary>
        void ControllerStatusToBooleanConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(bool)) return;
            var convertedValue = (WinFormsSettingsViewControllerStatus)cevent.Value;
            cevent.Value = convertedValue == WinFormsSettingsViewControllerStatus.Default;
        }
        /// <summary>
        /// The reverse direction can only produce Default or Custom.
        /// </summary>
        void BooleanToControllerStatusConvertHandler(object sender, ConvertEventArgs cevent) {
            if (cevent.DesiredType != typeof(WinFormsSettingsViewControllerStatus)) return;
            cevent.Value = (bool)cevent.Value ? WinFormsSettingsViewControllerStatus.Default : WinFormsSettingsViewControllerStatus.Custom;
        }
        /// <summary>
        /// Compares the controller's FontBehavior with the mode stored in the edit's Tag.
        /// </summary>
        void FontBehaviorToBooleanConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(bool))
                return;
            var modeValue = ((Binding)sender).Control.CastTo<WinSettingsViewFontBehaviorEditBase>().Tag;
            cevent.Value = EqualityHelper.AreEqual(cevent.Value, modeValue);
        }
        /// <summary>
        /// Unlike the UI-mode and DPI converters, an unchecked radio writes the project default
        /// FontBehavior instead of keeping the current value.
        /// </summary>
        void BooleanToFontBehaviorConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(FontBehaviorType)) return;
            var modeValue = ((Binding)sender).Control.CastTo<WinSettingsViewFontBehaviorEditBase>().Tag;
            bool convertedValue = (bool)cevent.Value;
            cevent.Value = convertedValue ? modeValue : DefaultWinFormsProjectSettings.FontBehavior;
        }
        /// <summary>
        /// Uses a direct cast rather than as, so the bound value must be an ApplicationFont or
        /// null; null passes through and the editor gets no family.
        /// </summary>
        void FontToFontFamilyConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(object)) return;
            var font = (ApplicationFont)cevent.Value;
            if(font != null) {
                cevent.Value = font.Family;
            }
        }
        /// <summary>
        /// Keeps the current size when the family changes, for example a 9pt display font plus a
        /// newly picked family gives that family at 9pt. Without a display font, the size comes
        /// from FontUtils.GetCurrentFontSize(). A family and size equal to the project default map
        /// to the shared AppFont instance.
        /// </summary>
        void FontFamilyToFontConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(ApplicationFont)) return;
            var fontFamily = (string)cevent.Value;
            if(fontFamily != null) {
                float emSize = Controller.DisplayFont != null ? Controller.DisplayFont.Size : FontUtils.GetCurrentFontSize();
                cevent.Value = DefaultWinFormsProjectSettings.IsDefaultFont(fontFamily, emSize) ? DefaultWinFormsProjectSettings.AppFont : new ApplicationFont(fontFamily, emSize);
            }
        }
        /// <summary>
        /// The None box stands for both the None and Unaware kinds.
        /// </summary>
        void NoneDpiAwarenessModeToBooleanConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(bool)) return;
            DpiAwarenessKind convertedValue = cevent.Value.CastTo<DpiAwarenessMode>().Kind;
            cevent.Value = convertedValue == DpiAwarenessKind.None || convertedValue == DpiAwarenessKind.Unaware;
        }
        void SystemDpiAwarenessModeToBooleanConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(bool)) return;
            cevent.Value = cevent.Value.CastTo<DpiAwarenessMode>().Kind == DpiAwarenessKind.System;
        }
        /// <summary>
        /// Both PerMonitor and PerMonitorV2 check this one box, which matches its "Per Monitor
        /// (V2)" caption.
        /// </summary>
        void PerMonitorDpiAwarenessModeToBooleanConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(bool)) return;
            DpiAwarenessKind convertedValue = cevent.Value.CastTo<DpiAwarenessMode>().Kind;
            cevent.Value = convertedValue == DpiAwarenessKind.PerMonitor || convertedValue == DpiAwarenessKind.PerMonitorV2;
        }
        /// <summary>
        /// Same pattern as the UI-mode converter: a checked box writes its Tag mode, and an
        /// unchecked box keeps Controller.DpiAwarenessMode.
        /// </summary>
        void BooleanToDpiAwarenessModeConvertHandler(object sender, ConvertEventArgs cevent) {
            if(cevent.DesiredType != typeof(DpiAwarenessMode)) return;
            var modeValue = ((Binding)sender).Control.Tag.CastTo<DpiAwarenessMode>();
            bool convertedValue = (bool)cevent.Value;
            cevent.Value = convertedValue ? modeValue : Controller.DpiAwarenessMode;
        }
        /// <summary>
        /// Passes the designed 0×630 minimum scroll size through ScaleHelper, so the scroll range
        /// follows the same scaling as the controls.
        /// </summary>
        protected override void ScaleProperties() {
            AutoScrollMinSize = ScaleHelper.ScaleSize(AutoScrollMinSize);
        }
        /// <summary>
        /// A Skin change reinitializes the palette gallery for the new skin and sizes items from
        /// the image size. For example, a 32×32 image gives 80×64 items (2.5× width, 2× height). It
        /// also rebuilds the tooltips, adds the context buttons once and refreshes the Custom
        /// group. A CustomPalettes change only refreshes that group.
        /// </summary>
        void OnControllerPropertyChanged(object sender, PropertyChangedEventArgs e) {
            if(e.TargetPropertyIs("Skin")) {
                pgPalette.Initialize(controller.Skin);
                var gallery = pgPalette.Properties.Gallery;
                gallery.ItemAutoSizeMode = GalleryItemAutoSizeMode.Vertical;
                gallery.ItemSize = new Size((int)(gallery.ImageSize.Width * 2.5), gallery.ImageSize.Height * 2);
                pgPalette.ShowToolTips = false;
                CreateSuperTips();
                btnPaletteAction.SuperTip = editPaletteToolTip;
                CreateContextButtons(pgPalette.Properties.Gallery);
                UpdateCustomPalettes(pgPalette.Properties.Gallery);
            } else if(e.TargetPropertyIs("CustomPalettes"))
                UpdateCustomPalettes(pgPalette.Properties.Gallery);
        }
        /// <summary>
        /// Unboxes EditValue as float, then rejects zero and negative factors: 0 or -1 cancels,
        /// while 1.5 is accepted.
        /// </summary>
        void OnTouchScaleFactorValidating(object sender, CancelEventArgs e) {
            var scaleFactor = (float)((BaseEdit)sender).EditValue;
            e.Cancel = scaleFactor < 0 || scaleFactor.IsZero();
        }
        /// <summary>
        /// Seeds the dialog with the controller's current font. On OK a font equal to the project
        /// default becomes the shared AppFont; any other font is wrapped through
        /// ApplicationFont.Create.
        /// </summary>
        void OnChooseFontClick(object sender, EventArgs e) {
            using(FontDialog dlg = new FontDialog()) {
                dlg.ShowEffects = false;
                dlg.FontMustExist = true;
                dlg.Font = Controller.Font.CreateNativeFont();
                if(ShowFontDialog(dlg) == DialogResult.OK) {
                    Controller.DisplayFont = DefaultWinFormsProjectSettings.IsDefaultFont(dlg.Font) ? DefaultWinFormsProjectSettings.AppFont : DevExpress.Utils.Design.ApplicationFont.Create(dlg.Font);
                }
            }
        }
        /// <summary>
        /// Any exception from showing the dialog counts as Cancel, so DisplayFont stays unchanged.
        /// </summary>
        DialogResult ShowFontDialog(FontDialog fontDialog) {
            try {
                return fontDialog.ShowDialog();
            }
            catch { return DialogResult.Cancel; }
        }
        /// <summary>
        /// With a custom palette selected the button edits it; otherwise it opens the create dialog
        /// using the current palette as the template, with the default palette passed by the skin's
        /// default palette name.
        /// </summary>
        void OnPaletteActionClick(object sender, EventArgs e) {
            if(Controller.Palette is CustomPaletteItem) {
                EditCustomPaletteCore();
            } else {
                string templatePaletteName = Controller.Palette is DefaultPaletteItem ? Skin.DefaultSkinPaletteName : Controller.Palette.Name;
                CreateCustomPaletteCore(templatePaletteName);
            }
        }
        /// <summary>
        /// Opens the link from the label's href through SafeProcess.Start.
        /// </summary>
        void OnCustomSkinAdviceHyperlinkClick(object sender, HyperlinkClickEventArgs e) { SafeProcess.Start(e.Link); }
        internal WinFormsSettingsViewController Controller { get { return controller; } }
        /// <summary>
        /// The gallery context-button handlers are detached in the same branch that disposes
        /// components.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(disposing && components != null) {
                components.Dispose();
                if(pgPalette != null && pgPalette.Properties != null) {
                    UnsubscribeGalleryEvents(pgPalette.Properties.Gallery);
                }
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// The early return makes this idempotent, so repeated Skin changes neither add duplicate
        /// buttons nor subscribe the gallery events twice. UseOwnerSvgPalette is set through the
        /// collection's options after the first button is added.
        /// </summary>
        void CreateContextButtons(PopupGalleryEditGallery gallery) {
            if(gallery.ContextButtons.Count > 0)
                return;
            gallery.ContextButtonOptions.DisplayArea = ContextItemDisplayArea.ContextButtonsPanel;
            ContextButton contextButtonRename = CreateContextButton("contextButtonRename", DevExpress.Design.Properties.Resources.RenameCustomPalette, renamePaletteToolTip);
            gallery.ContextButtons.Add(contextButtonRename);
            ((ContextItemCollectionOptionsEx)gallery.ContextButtons.Options).UseOwnerSvgPalette = true;
            ContextButton contextButtonCreate = CreateContextButton("contextButtonCreate", DevExpress.Design.Properties.Resources.CreateCustomPalette, createPaletteToolTip);
            gallery.ContextButtons.Add(contextButtonCreate);
            ContextButton contextButtonDelete = CreateContextButton("contextButtonDelete", DevExpress.Design.Properties.Resources.DeleteCustomPalette, deletePaletteToolTip);
            gallery.ContextButtons.Add(contextButtonDelete);
            SubscribeGalleryEvents(gallery);
        }
        /// <summary>
        /// The Name given here is the key matched in both OnGalleryContextButtonClick and
        /// OnGalleryContextButtonCustomize, so a renamed button must be renamed in both switches.
        /// Each button gets a fresh Guid Id and a 16×16 SVG image in the far end of the footer
        /// panel.
        /// </summary>
        ContextButton CreateContextButton(string name, DevExpress.Utils.Svg.SvgImage image, SuperToolTip toolTip) {
            ContextButton contextButton = new ContextButton() {
                AlignmentOptions = {
                    Panel = DevExpress.Utils.ContextItemPanel.Footer,
                    Position = DevExpress.Utils.ContextItemPosition.Far
                },
                AnchorAlignment = DevExpress.Utils.AnchorAlignment.Right,
                Id = Guid.NewGuid(),
                ImageOptions = {
                    SvgImage = image,
                    SvgImageSize = new Size(16, 16)
                },
                Name = name,
                SuperTip = toolTip
            };
            return contextButton;
        }
        void CreateSuperTips(){
            createPaletteToolTip = CreateSuperTip("New", @"Modify this palette and save it under a different name.");
            renamePaletteToolTip = CreateSuperTip("Rename", @"Rename this palette.");
            editPaletteToolTip = CreateSuperTip("Edit", @"Modify the selected palette.");
            deletePaletteToolTip = CreateSuperTip("Delete", @"Remove this palette.");
        }
        /// <summary>
        /// Builds a tooltip with one title and one content line through SuperToolTipSetupArgs.
        /// </summary>
        SuperToolTip CreateSuperTip(string toolTipTitle, string toolTipText) {
            SuperToolTip superTip = new SuperToolTip();
            SuperToolTipSetupArgs setupArgs = new SuperToolTipSetupArgs();
            setupArgs.Title.Text = toolTipTitle;
            setupArgs.Contents.Text = toolTipText;
            superTip.Setup(setupArgs);
            return superTip;
        }
        /// <summary>
        /// Paired with UnsubscribeGalleryEvents, which Dispose calls on the same gallery.
        /// </summary>
        void SubscribeGalleryEvents(PopupGalleryEditGallery gallery) {
            gallery.ContextButtonCustomize += OnGalleryContextButtonCustomize;
            gallery.ContextButtonClick += OnGalleryContextButtonClick;
        }
        void UnsubscribeGalleryEvents(PopupGalleryEditGallery gallery) {
            gallery.ContextButtonCustomize -= OnGalleryContextButtonCustomize;
            gallery.ContextButtonClick -= OnGalleryContextButtonClick;
        }
        /// <summary>
        /// Dispatches on the button Name; names not listed here are ignored.
        /// </summary>
        void OnGalleryContextButtonClick(object sender, ContextItemClickEventArgs e) {
            switch(e.Item.Name) {
                case "contextButtonCreate":
                    CreateCustomPalette(e);
                    break;
                case "contextButtonRename":
                    RenameCustomPalette(e);
                    break;
                case "contextButtonDelete":
                    DeleteCustomPalette(e);
                    break;
            }
        }
        /// <summary>
        /// The clicked gallery item's Value holds the palette name; a non-string Value passes null
        /// as the template.
        /// </summary>
        void CreateCustomPalette(ContextItemClickEventArgs e) {
            var dataItem = (GalleryItem)e.DataItem;
            var templatePaletteName = dataItem.Value as string;
            CreateCustomPaletteCore(templatePaletteName);
        }
        /// <summary>
        /// The dialog takes its look and feel from the host's ILookAndFeelService. The new palette
        /// is added to the controller under the name typed in the dialog, and only when the result
        /// is OK.
        /// </summary>
        void CreateCustomPaletteCore(string templatePaletteName) {
            using(DevExpress.XtraEditors.PaletteEditorDialog dlg = new PaletteEditorDialog()) {
                var service = Host.GetService<ILookAndFeelService>();
                service.InitializeRootLookAndFeel(dlg.LookAndFeel);
                dlg.StartPosition = FormStartPosition.CenterScreen;
                dlg.ShowDialog(PaletteEditorMode.CreatePalette, Controller.Skin.Name, templatePaletteName);
                if(dlg.DialogResult == DialogResult.OK) {
                    Controller.AddCustomPalette(dlg.PaletteName, dlg.Palette);
                }
            }
        }
        /// <summary>
        /// On OK the palette content is saved first. The preview image is then refreshed on the
        /// item found by the still-unchanged caption, and only after that is the rename applied,
        /// because the lookup needs the old caption.
        /// </summary>
        void EditCustomPaletteCore() {
            using(DevExpress.XtraEditors.PaletteEditorDialog dlg = new PaletteEditorDialog()) {
                var service = Host.GetService<ILookAndFeelService>();
                service.InitializeRootLookAndFeel(dlg.LookAndFeel);
                dlg.StartPosition = FormStartPosition.CenterScreen;
                dlg.ShowDialog(PaletteEditorMode.EditPalette, Controller.Skin.Name, Controller.Palette.Name);
                if(dlg.DialogResult == DialogResult.OK) {
                    Controller.UpdateCustomPalette(dlg.Palette);
                    var item = pgPalette.Properties.Gallery.GetItemByCaption(Controller.Palette.Name);
                    item.ImageOptions.Image = SkinHelper.GetPalettePreviewImage(dlg.Palette);
                    RenameCustomPaletteCore(item, Controller.Palette.Name, dlg.PaletteName);
                }
            }
        }
        /// <summary>
        /// The editor's Tag holds the name before editing, so keeping the original name always
        /// passes. Any other name that equals a built-in or custom palette name (case-sensitive ==)
        /// cancels with the error text.
        /// </summary>
        void OnValidatingRenamePalette(object sender, CancelEventArgs e){
            BaseEdit textEdit = sender as BaseEdit;
            string paletteNameBeforeEdit = textEdit.Tag as string;
            if(paletteNameBeforeEdit != textEdit.Text){
                if(Controller.Palettes.Any(x => x.Name == textEdit.Text) || Controller.CustomPalettes.Any(x => x.Name == textEdit.Text)){
                    textEdit.ErrorText = PaletteNameValidationErrorMessage;
                    e.Cancel = true;
                }
            }
        }
        /// <summary>
        /// Tag stores the old name for validation, and the TextChanged handler revalidates on every
        /// keystroke, so a clashing name shows its error while typing. A cancelled or empty result
        /// reaches RenameCustomPaletteCore as null or empty and is ignored.
        /// </summary>
        void RenameCustomPalette(ContextItemClickEventArgs e) {
            var gItem = (GalleryItem)e.DataItem;
            XtraInputBoxArgs inputBoxArgs = new XtraInputBoxArgs(this, @"Palette name:", @"Rename Palette", gItem.Caption);
            inputBoxArgs.Editor.Tag = gItem.Value;
            inputBoxArgs.Editor.Validating += OnValidatingRenamePalette;
            inputBoxArgs.Editor.TextChanged += (object s, EventArgs ea) => { (s as BaseEdit).DoValidate(); };
            var service = Host.GetService<ILookAndFeelService>();
            inputBoxArgs.LookAndFeel = new UserLookAndFeel(UserLookAndFeel.Default.OwnerControl);
            service.InitializeRootLookAndFeel(inputBoxArgs.LookAndFeel);
            string paletteName = gItem.Value as string;
            string newPaletteName = XtraDesignInputBox.Show(inputBoxArgs) as string;
            RenameCustomPaletteCore(gItem, paletteName, newPaletteName);
        }
        /// <summary>
        /// Renames in the gallery that raised the click and in pgPalette's gallery. If these are
        /// the same gallery, the second lookup by the old caption finds nothing and
        /// RenameGalleryItem skips it. Only then is the controller updated.
        /// </summary>
        void RenameCustomPaletteCore(GalleryItem gItem, string paletteName, string newPaletteName) {
            if(!string.IsNullOrEmpty(newPaletteName) && newPaletteName != paletteName) {
                RenameGalleryItem(gItem.Gallery, paletteName, newPaletteName);
                RenameGalleryItem(pgPalette.Properties.Gallery, paletteName, newPaletteName);
                Controller.RenameCustomPalette(paletteName, newPaletteName);
            }
        }
        /// <summary>
        /// Asks Yes/No and, on Yes, removes the item from both galleries before removing the
        /// palette from the controller.
        /// </summary>
        void DeleteCustomPalette(ContextItemClickEventArgs e) {
            var dataItem = (GalleryItem)e.DataItem;
            var service = Host.GetService<ILookAndFeelService>();
            XtraMessageBoxArgs args = new XtraMessageBoxArgs() {
                Caption = @"Delete palette",
                Text = @"Are you sure you want to delete " + (dataItem.Value as string) + @" palette?",
                Buttons = new DialogResult[] { DialogResult.Yes, DialogResult.No }
            };
            args.LookAndFeel = new UserLookAndFeel(UserLookAndFeel.Default.OwnerControl);
            service.InitializeRootLookAndFeel(args.LookAndFeel);
            string paletteName = dataItem.Value as string;
            DialogResult result = XtraDesignMessageBox.Show(args);
            if(result == DialogResult.Yes) {
                RemoveGalleryItem(dataItem.Gallery, paletteName);
                RemoveGalleryItem(pgPalette.Properties.Gallery, paletteName);
                Controller.RemoveCustomPalette(paletteName);
            }
        }
        /// <summary>
        /// Marks the item's Value as "removed" before detaching it, so UpdateCustomPaletteItems can
        /// drop that item by value later. A group left with no items is removed from the gallery.
        /// </summary>
        void RemoveGalleryItem(BaseGallery gallery, string itemCaption) {
            GalleryItem item = gallery.GetItemByCaption(itemCaption);
            if (item != null) {
                item.Value = "removed";
                GalleryItemGroup group = item.GalleryGroup;
                group.Items.Remove(item);
                if (group.Items.Count == 0) gallery.Groups.Remove(group);
            }
        }
        /// <summary>
        /// Keeps Tag, Value and Caption equal, the same invariant CreateGalleryItem sets up; a
        /// caption that is not found is ignored.
        /// </summary>
        void RenameGalleryItem(BaseGallery gallery, string itemCaption, string newItemCaption) {
            GalleryItem item = gallery.GetItemByCaption(itemCaption);
            if (item != null) item.Tag = item.Value = item.Caption = newItemCaption;
        }
        /// <summary>
        /// Rename and Delete appear only on items whose caption matches a custom palette; Create
        /// appears on every item, so built-in palettes can serve as templates.
        /// </summary>
        void OnGalleryContextButtonCustomize(object sender, GalleryContextButtonCustomizeEventArgs e) {
            switch(e.Item.Name) {
                case "contextButtonRename":
                case "contextButtonDelete":
                    e.Item.Visibility = Controller.CustomPalettes.Any(palette => palette.Name == e.GalleryItem.Caption) ?
                        ContextItemVisibility.Visible : ContextItemVisibility.Hidden;
                    break;
                case "contextButtonCreate":
                    e.Item.Visibility = ContextItemVisibility.Visible;
                    break;
            }
        }
        /// <summary>
        /// The group is found by its "Custom" caption and, when missing, inserted at index 1,
        /// directly after the first group.
        /// </summary>
        GalleryItemGroup GetOrCreateCustomGalleryGroup(PopupGalleryEditGallery gallery) {
            GalleryItemGroup customGalleryGroup = gallery.Groups.FirstOrDefault((g) => g.Caption == "Custom");
            if(customGalleryGroup == null) {
                customGalleryGroup = new GalleryItemGroup() { Caption = "Custom" };
                gallery.Groups.Insert(1, customGalleryGroup);
            }
            return customGalleryGroup;
        }
        /// <summary>
        /// Name fills Caption, Value and Tag alike; the tooltip repeats the name and the image is
        /// the palette preview.
        /// </summary>
        GalleryItem CreateGalleryItem(CustomPaletteItem item) {
            GalleryItem galleryItem = new GalleryItem();
            galleryItem.Tag = galleryItem.Value = galleryItem.Caption = item.Name;
            galleryItem.SuperTip = new SuperToolTip();
            galleryItem.SuperTip.Items.Add(galleryItem.Caption);
            galleryItem.ImageOptions.Image = SkinHelper.GetPalettePreviewImage(item.Palette);
            return galleryItem;
        }
        /// <summary>
        /// Goes through GetOrCreate, so with no Custom group present it briefly creates one and
        /// removes it, leaving the gallery unchanged.
        /// </summary>
        void RemoveCustomPalettesGroup(PopupGalleryEditGallery gallery) {
            GalleryItemGroup galleryGroup = GetOrCreateCustomGalleryGroup(gallery);
            galleryGroup.Items.Clear();
            gallery.Groups.Remove(galleryGroup);
        }
        /// <summary>
        /// Existing items with a matching caption are detached and re-added, so the group ends in
        /// the controller's palette order. For example, a group [A] with palettes [B, A] becomes
        /// [A, B] after B is created, then [B, A] once A is moved to the end. An empty result
        /// removes the group.
        /// </summary>
        void UpdateCustomPaletteItems(PopupGalleryEditGallery gallery, PaletteItemCollection palettes) {
            GalleryItemGroup customGalleryGroup = GetOrCreateCustomGalleryGroup(gallery);
            GalleryItem removedItem = customGalleryGroup.GetItemByValue("removed");
            if (removedItem != null) {
                customGalleryGroup.Items.Remove(removedItem);
            }
            foreach (CustomPaletteItem item in palettes) {
                GalleryItem galleryItem = gallery.GetItemByCaption(item.Name);
                if (galleryItem != null) galleryItem.GalleryGroup.Items.Remove(galleryItem);
                else galleryItem = CreateGalleryItem(item);
                customGalleryGroup.Items.Add(galleryItem);
            }
            if (customGalleryGroup.Items.Count == 0) {
                RemoveCustomPalettesGroup(gallery);
            }
        }
        /// <summary>
        /// A null gallery is skipped; with no custom palettes the Custom group is removed instead
        /// of being refreshed.
        /// </summary>
        void UpdateCustomPalettes(PopupGalleryEditGallery gallery) {
            if(gallery == null) return;
            if(controller.CustomPalettes.Count > 0) UpdateCustomPaletteItems(gallery, controller.CustomPalettes);
            else RemoveCustomPalettesGroup(gallery);
        }
        /// <summary>
        /// Lays out a five-column table with sections for skin (rows 0–5), font (6–8), DirectX
        /// (9–11), DPI (12–16), application UI (17–22) and a footer line in row 23, all inside a
        /// scrollable panel. The view scales by DPI from a 96-dpi design. The touch scale box uses
        /// a numeric mask plus the Validating handler above, and the UI-mode check edits skip
        /// validation and use a 20 ms EditValueChanged delay.
        /// </summary>
        void InitializeComponent() {
            this.layoutPanel = new DevExpress.Utils.Layout.TablePanel();
            this.labelCustomSkinAdvice = new DevExpress.XtraEditors.LabelControl();
            this.cePerMonitorDpiAwareness = new WinSettingsViewPerMonitorDpiAwarenessEdit();
            this.ceSystemDpiAwareness = new WinSettingsViewSystemDpiAwarenessEdit();
            this.ceNoneDpiAwareness = new WinSettingsViewDefaultDpiAwarenessEdit();
            this.ceUseDefaultUI = new WinSettingsViewDefaultApplicationUIEdit();
            this.ceUseCompactUI = new WinSettingsViewCompactApplicationUIEdit();
            this.paletteLayoutPanel = new DevExpress.Utils.Layout.TablePanel();
            this.pgPalette = new WinSettingsViewPalettePopupGalleryEdit();
            this.btnPaletteAction = new WinSettingsViewButton();
            this.pgSkin = new WinSettingsViewSkinPopupGalleryEdit();
            this.labelTouchScaleFactor = new WinSettingsViewLabel();
            this.labelFontOptions = new WinSettingsViewCaption();
            this.labelSkinOptions = new WinSettingsViewCaption();
            this.labelDirectXOptions = new WinSettingsViewCaption();
            this.ceUseDirectX = new WinSettingsViewCheckEdit();
            this.labelFooter = new WinSettingsViewLabel();
            this.labelDpiAwarenessOptions = new WinSettingsViewCaption();
            this.labelApplicationUIOptions = new WinSettingsViewCaption();
            this.labelSkinName = new WinSettingsViewLabel();
            this.labelSkinPalette = new WinSettingsViewLabel();
            this.teTouchScaleFactor = new WinSettingsViewTextEdit();
            this.ceUseTouchUI = new WinSettingsViewTouchApplicationUIEdit();
            this.fontVLayoutPanel1 = new DevExpress.Utils.Layout.TablePanel();
            this.ceDefaultFontBehavior = new WinSettingsViewDefaultFontBehaviorEdit();
            this.ceSegoeUIFontBehavior = new WinSettingsViewSegoeUIFontBehaviorEdit();
            this.ceTahomaFontBehavior = new WinSettingsViewTahomaFontBehaviorEdit();
            this.fontVLayoutPanel2 = new DevExpress.Utils.Layout.TablePanel();
            this.ceWindowsDefaultFontBehavior = new WinSettingsViewWindowsDefaultFontBehaviorEdit();
            this.ceMessageBoxFontBehavior = new WinSettingsViewMessageBoxFontBehaviorEdit();
            this.fontHLayoutPanel = new DevExpress.Utils.Layout.TablePanel();
            this.feFont = new WinSettingsViewFontEdit();
            this.ceCustomFontBehavior = new WinSettingsViewCustomFontBehaviorEdit();
            this.btnChooseFont = new WinSettingsViewButton();
            this.ceRegisterBonusSkins = new WinSettingsViewCheckEdit();
            this.scrollableControl = new DevExpress.XtraEditors.XtraScrollableControl();
            this.contentPanel = new DevExpress.XtraEditors.PanelControl();
            ((System.ComponentModel.ISupportInitialize)(this.layoutPanel)).BeginInit();
            this.layoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePerMonitorDpiAwareness.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSystemDpiAwareness.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceNoneDpiAwareness.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseDefaultUI.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseCompactUI.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.paletteLayoutPanel)).BeginInit();
            this.paletteLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pgPalette.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pgSkin.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseDirectX.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTouchScaleFactor.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseTouchUI.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontVLayoutPanel1)).BeginInit();
            this.fontVLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDefaultFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSegoeUIFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTahomaFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontVLayoutPanel2)).BeginInit();
            this.fontVLayoutPanel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceWindowsDefaultFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMessageBoxFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontHLayoutPanel)).BeginInit();
            this.fontHLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.feFont.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCustomFontBehavior.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRegisterBonusSkins.Properties)).BeginInit();
            this.scrollableControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contentPanel)).BeginInit();
            this.contentPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // layoutPanel
            // 
            this.layoutPanel.Columns.AddRange(new DevExpress.Utils.Layout.TablePanelColumn[] {
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 22F),
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 100F),
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 30F),
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 253F),
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 100F)});
            this.layoutPanel.Controls.Add(this.labelCustomSkinAdvice);
            this.layoutPanel.Controls.Add(this.cePerMonitorDpiAwareness);
            this.layoutPanel.Controls.Add(this.ceSystemDpiAwareness);
            this.layoutPanel.Controls.Add(this.ceNoneDpiAwareness);
            this.layoutPanel.Controls.Add(this.ceUseDefaultUI);
            this.layoutPanel.Controls.Add(this.ceUseCompactUI);
            this.layoutPanel.Controls.Add(this.paletteLayoutPanel);
            this.layoutPanel.Controls.Add(this.pgSkin);
            this.layoutPanel.Controls.Add(this.labelTouchScaleFactor);
            this.layoutPanel.Controls.Add(this.labelFontOptions);
            this.layoutPanel.Controls.Add(this.labelSkinOptions);
            this.layoutPanel.Controls.Add(this.labelDirectXOptions);
            this.layoutPanel.Controls.Add(this.ceUseDirectX);
            this.layoutPanel.Controls.Add(this.labelFooter);
            this.layoutPanel.Controls.Add(this.labelDpiAwarenessOptions);
            this.layoutPanel.Controls.Add(this.labelApplicationUIOptions);
            this.layoutPanel.Controls.Add(this.labelSkinName);
            this.layoutPanel.Controls.Add(this.labelSkinPalette);
            this.layoutPanel.Controls.Add(this.teTouchScaleFactor);
            this.layoutPanel.Controls.Add(this.ceUseTouchUI);
            this.layoutPanel.Controls.Add(this.fontVLayoutPanel1);
            this.layoutPanel.Controls.Add(this.fontVLayoutPanel2);
            this.layoutPanel.Controls.Add(this.ceRegisterBonusSkins);
            this.layoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.layoutPanel.Location = new System.Drawing.Point(12, 12);
            this.layoutPanel.Name = "layoutPanel";
            this.layoutPanel.Rows.AddRange(new DevExpress.Utils.Layout.TablePanelRow[] {
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 4F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 3F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 85F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 4F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 4F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 4F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 26F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 35F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 0F)});
            this.layoutPanel.Size = new System.Drawing.Size(559, 690);
            this.layoutPanel.TabIndex = 0;
            // 
            // labelCustomSkinAdvice
            // 
            this.labelCustomSkinAdvice.AllowHtmlString = true;
            this.layoutPanel.SetColumn(this.labelCustomSkinAdvice, 1);
            this.layoutPanel.SetColumnSpan(this.labelCustomSkinAdvice, 4);
            this.labelCustomSkinAdvice.Location = new System.Drawing.Point(25, 123);
            this.labelCustomSkinAdvice.Name = "labelCustomSkinAdvice";
            this.layoutPanel.SetRow(this.labelCustomSkinAdvice, 5);
            this.labelCustomSkinAdvice.Size = new System.Drawing.Size(119, 13);
            this.labelCustomSkinAdvice.TabIndex = 23;
            this.labelCustomSkinAdvice.Text = "<href=https://docs.example/winforms/skins/custom-skin-registration>Custom Skin Registration</href>";
            this.labelCustomSkinAdvice.HyperlinkClick += OnCustomSkinAdviceHyperlinkClick;
            // 
            // cePerMonitorDpiAwareness
            // 
            this.layoutPanel.SetColumn(this.cePerMonitorDpiAwareness, 1);
            this.layoutPanel.SetColumnSpan(this.cePerMonitorDpiAwareness, 3);
            this.cePerMonitorDpiAwareness.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cePerMonitorDpiAwareness.Location = new System.Drawing.Point(25, 425);
            this.cePerMonitorDpiAwareness.Name = "cePerMonitorDpiAwareness";
            this.cePerMonitorDpiAwareness.Properties.Caption = "Per Monitor (V2)";
            this.cePerMonitorDpiAwareness.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.layoutPanel.SetRow(this.cePerMonitorDpiAwareness, 16);
            this.cePerMonitorDpiAwareness.Size = new System.Drawing.Size(377, 20);
            this.cePerMonitorDpiAwareness.TabIndex = 22;
            // 
            // ceSystemDpiAwareness
            // 
            this.layoutPanel.SetColumn(this.ceSystemDpiAwareness, 1);
            this.layoutPanel.SetColumnSpan(this.ceSystemDpiAwareness, 3);
            this.ceSystemDpiAwareness.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceSystemDpiAwareness.Location = new System.Drawing.Point(25, 399);
            this.ceSystemDpiAwareness.Name = "ceSystemDpiAwareness";
            this.ceSystemDpiAwareness.Properties.Caption = "System";
            this.ceSystemDpiAwareness.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.layoutPanel.SetRow(this.ceSystemDpiAwareness, 15);
            this.ceSystemDpiAwareness.Size = new System.Drawing.Size(377, 20);
            this.ceSystemDpiAwareness.TabIndex = 21;
            // 
            // ceNoneDpiAwareness
            // 
            this.layoutPanel.SetColumn(this.ceNoneDpiAwareness, 1);
            this.layoutPanel.SetColumnSpan(this.ceNoneDpiAwareness, 3);
            this.ceNoneDpiAwareness.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceNoneDpiAwareness.Location = new System.Drawing.Point(25, 373);
            this.ceNoneDpiAwareness.Name = "ceNoneDpiAwareness";
            this.ceNoneDpiAwareness.Properties.Caption = "None";
            this.ceNoneDpiAwareness.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.layoutPanel.SetRow(this.ceNoneDpiAwareness, 14);
            this.ceNoneDpiAwareness.Size = new System.Drawing.Size(377, 20);
            this.ceNoneDpiAwareness.TabIndex = 20;
            // 
            // ceUseDefaultUI
            // 
            this.ceUseDefaultUI.CausesValidation = false;
            this.layoutPanel.SetColumn(this.ceUseDefaultUI, 1);
            this.layoutPanel.SetColumnSpan(this.ceUseDefaultUI, 3);
            this.ceUseDefaultUI.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceUseDefaultUI.Location = new System.Drawing.Point(24, 490);
            this.ceUseDefaultUI.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceUseDefaultUI.Name = "ceUseDefaultUI";
            this.ceUseDefaultUI.Properties.Caption = "Default";
            this.ceUseDefaultUI.Properties.CheckBoxOptions.Style = XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.ceUseDefaultUI.Properties.EditValueChangedDelay = 20;
            this.layoutPanel.SetRow(this.ceUseDefaultUI, 19);
            this.ceUseDefaultUI.Size = new System.Drawing.Size(378, 20);
            this.ceUseDefaultUI.TabIndex = 14;
            this.ceUseDefaultUI.TabStop = false;
            // 
            // ceUseCompactUI
            // 
            this.ceUseCompactUI.CausesValidation = false;
            this.layoutPanel.SetColumn(this.ceUseCompactUI, 1);
            this.layoutPanel.SetColumnSpan(this.ceUseCompactUI, 3);
            this.ceUseCompactUI.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceUseCompactUI.Location = new System.Drawing.Point(24, 516);
            this.ceUseCompactUI.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceUseCompactUI.Name = "ceUseCompactUI";
            this.ceUseCompactUI.Properties.Caption = "Compact UI";
            this.ceUseCompactUI.Properties.CheckBoxOptions.Style = XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.ceUseCompactUI.Properties.EditValueChangedDelay = 20;
            this.layoutPanel.SetRow(this.ceUseCompactUI, 20);
            this.ceUseCompactUI.Size = new System.Drawing.Size(378, 20);
            this.ceUseCompactUI.TabIndex = 15;
            this.ceUseCompactUI.TabStop = false;
            // 
            // paletteLayoutPanel
            // 
            this.paletteLayoutPanel.CausesValidation = false;
            this.layoutPanel.SetColumn(this.paletteLayoutPanel, 3);
            this.paletteLayoutPanel.Columns.AddRange(new DevExpress.Utils.Layout.TablePanelColumn[] {
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 78F),
            new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 22F)});
            this.paletteLayoutPanel.Controls.Add(this.pgPalette);
            this.paletteLayoutPanel.Controls.Add(this.btnPaletteAction);
            this.paletteLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.paletteLayoutPanel.Location = new System.Drawing.Point(152, 65);
            this.paletteLayoutPanel.Margin = new System.Windows.Forms.Padding(0);
            this.paletteLayoutPanel.Name = "paletteLayoutPanel";
            this.layoutPanel.SetRow(this.paletteLayoutPanel, 3);
            this.paletteLayoutPanel.Rows.AddRange(new DevExpress.Utils.Layout.TablePanelRow[] {
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 100F)});
            this.paletteLayoutPanel.Size = new System.Drawing.Size(253, 26);
            this.paletteLayoutPanel.TabIndex = 1;
            // 
            // pgPalette
            // 
            this.paletteLayoutPanel.SetColumn(this.pgPalette, 0);
            this.pgPalette.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pgPalette.Location = new System.Drawing.Point(3, 3);
            this.pgPalette.Name = "pgPalette";
            this.pgPalette.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.pgPalette.Properties.NullText = "No Palette";
            this.pgPalette.Properties.PopupFormMinSize = new System.Drawing.Size(500, 350);
            this.pgPalette.Properties.ShowButtons = false;
            this.pgPalette.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            this.paletteLayoutPanel.SetRow(this.pgPalette, 0);
            this.pgPalette.Size = new System.Drawing.Size(191, 20);
            this.pgPalette.TabIndex = 25;
            // 
            // btnPaletteAction
            // 
            this.btnPaletteAction.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.btnPaletteAction.Appearance.Font = new System.Drawing.Font(@"Tahoma", 8.25F);
            this.btnPaletteAction.AppearanceDisabled.Font = new System.Drawing.Font(@"Tahoma", 8.25F);
            this.btnPaletteAction.AppearancePressed.Font = new System.Drawing.Font(@"Tahoma", 8.25F);
            this.btnPaletteAction.AppearanceHovered.Font = new System.Drawing.Font(@"Tahoma", 8.25F);
            this.btnPaletteAction.CausesValidation = false;
            this.paletteLayoutPanel.SetColumn(this.btnPaletteAction, 1);
            this.btnPaletteAction.Location = new System.Drawing.Point(200, 3);
            this.btnPaletteAction.Name = "btnPaletteAction";
            this.paletteLayoutPanel.SetRow(this.btnPaletteAction, 0);
            this.btnPaletteAction.Size = new System.Drawing.Size(50, 20);
            this.btnPaletteAction.TabIndex = 24;
            this.btnPaletteAction.Text = @"Edit...";
            this.btnPaletteAction.Click += new EventHandler(OnPaletteActionClick);
            // 
            // pgSkin
            // 
            this.layoutPanel.SetColumn(this.pgSkin, 3);
            this.pgSkin.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pgSkin.Location = new System.Drawing.Point(155, 42);
            this.pgSkin.Name = "pgSkin";
            this.pgSkin.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.pgSkin.Properties.Gallery.ShowItemText = true;
            this.pgSkin.Properties.PopupFormMinSize = new System.Drawing.Size(500, 350);
            this.pgSkin.Properties.ShowButtons = false;
            this.pgSkin.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            this.layoutPanel.SetRow(this.pgSkin, 2);
            this.pgSkin.Size = new System.Drawing.Size(247, 20);
            this.pgSkin.TabIndex = 2;
            // 
            // labelTouchScaleFactor
            // 
            this.layoutPanel.SetColumn(this.labelTouchScaleFactor, 1);
            this.layoutPanel.SetColumnSpan(this.labelTouchScaleFactor, 2);
            this.labelTouchScaleFactor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelTouchScaleFactor.Location = new System.Drawing.Point(25, 568);
            this.labelTouchScaleFactor.Name = "labelTouchScaleFactor";
            this.layoutPanel.SetRow(this.labelTouchScaleFactor, 22);
            this.labelTouchScaleFactor.Size = new System.Drawing.Size(124, 20);
            this.labelTouchScaleFactor.TabIndex = 17;
            this.labelTouchScaleFactor.Text = @"Touch UI Scale Factor:";
            // 
            // labelFontOptions
            // 
            this.layoutPanel.SetColumn(this.labelFontOptions, 0);
            this.layoutPanel.SetColumnSpan(this.labelFontOptions, 5);
            this.labelFontOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelFontOptions.Location = new System.Drawing.Point(3, 146);
            this.labelFontOptions.Name = "labelFontOptions";
            this.layoutPanel.SetRow(this.labelFontOptions, 6);
            this.labelFontOptions.Size = new System.Drawing.Size(553, 29);
            this.labelFontOptions.TabIndex = 7;
            this.labelFontOptions.Text = @"Font Options";
            // 
            // labelSkinOptions
            // 
            this.layoutPanel.SetColumn(this.labelSkinOptions, 0);
            this.layoutPanel.SetColumnSpan(this.labelSkinOptions, 5);
            this.labelSkinOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelSkinOptions.Location = new System.Drawing.Point(3, 3);
            this.labelSkinOptions.Name = "labelSkinOptions";
            this.layoutPanel.SetRow(this.labelSkinOptions, 0);
            this.labelSkinOptions.Size = new System.Drawing.Size(553, 29);
            this.labelSkinOptions.TabIndex = 0;
            this.labelSkinOptions.Text = @"Skin Options";
            //
            // labelDirectXOptions
            //
            this.layoutPanel.SetColumn(this.labelDirectXOptions, 0);
            this.layoutPanel.SetColumnSpan(this.labelDirectXOptions, 5);
            this.labelDirectXOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelDirectXOptions.Location = new System.Drawing.Point(3, 269);
            this.labelDirectXOptions.Name = "labelDirectXOptions";
            this.layoutPanel.SetRow(this.labelDirectXOptions, 9);
            this.labelDirectXOptions.Size = new System.Drawing.Size(553, 29);
            this.labelDirectXOptions.TabIndex = 9;
            this.labelDirectXOptions.Text = @"DirectX Options";
            // ceUseDirectX
            // 
            this.layoutPanel.SetColumn(this.ceUseDirectX, 1);
            this.layoutPanel.SetColumnSpan(this.ceUseDirectX, 3);
            this.ceUseDirectX.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceUseDirectX.Location = new System.Drawing.Point(24, 308);
            this.ceUseDirectX.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceUseDirectX.Name = "ceUseDirectX";
            this.ceUseDirectX.Properties.Caption = "Use DirectX";
            this.layoutPanel.SetRow(this.ceUseDirectX, 11);
            this.ceUseDirectX.Size = new System.Drawing.Size(378, 20);
            this.ceUseDirectX.TabIndex = 10;
            //
            // labelFooter
            //
            this.layoutPanel.SetColumn(this.labelFooter, 0);
            this.layoutPanel.SetColumnSpan(this.labelFooter, 5);
            this.labelFooter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelFooter.LineVisible = true;
            this.labelFooter.Location = new System.Drawing.Point(3, 594);
            this.labelFooter.Name = "labelFooter";
            this.layoutPanel.SetRow(this.labelFooter, 23);
            this.labelFooter.Size = new System.Drawing.Size(553, 29);
            this.labelFooter.TabIndex = 19;
            // 
            // labelDpiAwarenessOptions
            // 
            this.layoutPanel.SetColumn(this.labelDpiAwarenessOptions, 0);
            this.layoutPanel.SetColumnSpan(this.labelDpiAwarenessOptions, 5);
            this.labelDpiAwarenessOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelDpiAwarenessOptions.Location = new System.Drawing.Point(3, 334);
            this.labelDpiAwarenessOptions.Name = "labelDpiAwarenessOptions";
            this.layoutPanel.SetRow(this.labelDpiAwarenessOptions, 12);
            this.labelDpiAwarenessOptions.Size = new System.Drawing.Size(553, 29);
            this.labelDpiAwarenessOptions.TabIndex = 11;
            this.labelDpiAwarenessOptions.Text = @"DPI Awareness";
            // 
            // labelApplicationUIOptions
            // 
            this.layoutPanel.SetColumn(this.labelApplicationUIOptions, 0);
            this.layoutPanel.SetColumnSpan(this.labelApplicationUIOptions, 5);
            this.labelApplicationUIOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelApplicationUIOptions.Location = new System.Drawing.Point(3, 451);
            this.labelApplicationUIOptions.Name = "labelApplicationUIOptions";
            this.layoutPanel.SetRow(this.labelApplicationUIOptions, 17);
            this.labelApplicationUIOptions.Size = new System.Drawing.Size(553, 29);
            this.labelApplicationUIOptions.TabIndex = 13;
            this.labelApplicationUIOptions.Text = @"Application UI";
            // 
            // labelSkinName
            // 
            this.layoutPanel.SetColumn(this.labelSkinName, 1);
            this.labelSkinName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelSkinName.Location = new System.Drawing.Point(25, 42);
            this.labelSkinName.Name = "labelSkinName";
            this.layoutPanel.SetRow(this.labelSkinName, 2);
            this.labelSkinName.Size = new System.Drawing.Size(94, 20);
            this.labelSkinName.TabIndex = 1;
            this.labelSkinName.Text = @"Skin Name:";
            //
            // labelSkinPalette
            //
            this.layoutPanel.SetColumn(this.labelSkinPalette, 1);
            this.labelSkinPalette.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelSkinPalette.Location = new System.Drawing.Point(25, 68);
            this.labelSkinPalette.Name = "labelSkinPalette";
            this.layoutPanel.SetRow(this.labelSkinPalette, 3);
            this.labelSkinPalette.Size = new System.Drawing.Size(94, 20);
            this.labelSkinPalette.TabIndex = 3;
            this.labelSkinPalette.Text = @"Skin Palette:";
            // teTouchScaleFactor
            // 
            this.layoutPanel.SetColumn(this.teTouchScaleFactor, 3);
            this.teTouchScaleFactor.Dock = System.Windows.Forms.DockStyle.Fill;
            this.teTouchScaleFactor.Location = new System.Drawing.Point(155, 568);
            this.teTouchScaleFactor.Name = "teTouchScaleFactor";
            this.teTouchScaleFactor.Properties.Mask.EditMask = "0.#;";
            this.teTouchScaleFactor.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.layoutPanel.SetRow(this.teTouchScaleFactor, 22);
            this.teTouchScaleFactor.Size = new System.Drawing.Size(247, 20);
            this.teTouchScaleFactor.TabIndex = 18;
            this.teTouchScaleFactor.Validating += new CancelEventHandler(OnTouchScaleFactorValidating);
            // 
            // ceUseTouchUI
            // 
            this.ceUseTouchUI.CausesValidation = false;
            this.layoutPanel.SetColumn(this.ceUseTouchUI, 1);
            this.layoutPanel.SetColumnSpan(this.ceUseTouchUI, 3);
            this.ceUseTouchUI.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceUseTouchUI.Location = new System.Drawing.Point(24, 542);
            this.ceUseTouchUI.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceUseTouchUI.Name = "ceUseTouchUI";
            this.ceUseTouchUI.Properties.Caption = "Touch UI";
            this.ceUseTouchUI.Properties.CheckBoxOptions.Style = XtraEditors.Controls.CheckBoxStyle.SvgCheckBox1;
            this.ceUseTouchUI.Properties.EditValueChangedDelay = 20;
            this.layoutPanel.SetRow(this.ceUseTouchUI, 21);
            this.ceUseTouchUI.Size = new System.Drawing.Size(378, 20);
            this.ceUseTouchUI.TabIndex = 16;
            this.ceUseTouchUI.TabStop = false;
            // 
            // fontVLayoutPanel1
            // 
            this.layoutPanel.SetColumn(this.fontVLayoutPanel1, 1);
            this.fontVLayoutPanel1.Columns.AddRange(new DevExpress.Utils.Layout.TablePanelColumn[] {
                new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 100F)});
            this.fontVLayoutPanel1.Controls.Add(this.ceDefaultFontBehavior);
            this.fontVLayoutPanel1.Controls.Add(this.ceSegoeUIFontBehavior);
            this.fontVLayoutPanel1.Controls.Add(this.ceTahomaFontBehavior);
            this.fontVLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fontVLayoutPanel1.Location = new System.Drawing.Point(23, 181);
            this.fontVLayoutPanel1.Margin = new System.Windows.Forms.Padding(1, 0, 0, 0);
            this.fontVLayoutPanel1.Name = "fontVLayoutPanel1";
            this.layoutPanel.SetRow(this.fontVLayoutPanel1, 8);
            this.fontVLayoutPanel1.Rows.AddRange(new DevExpress.Utils.Layout.TablePanelRow[] {
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 0F)});
            this.fontVLayoutPanel1.Size = new System.Drawing.Size(99, 85);
            this.fontVLayoutPanel1.TabIndex = 8;
            // 
            // ceDefaultFontBehavior
            // 
            this.fontVLayoutPanel1.SetColumn(this.ceDefaultFontBehavior, 0);
            this.ceDefaultFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceDefaultFontBehavior.Location = new System.Drawing.Point(1, 3);
            this.ceDefaultFontBehavior.Margin = new System.Windows.Forms.Padding(1, 3, 3, 3);
            this.ceDefaultFontBehavior.Name = "ceDefaultFontBehavior";
            this.ceDefaultFontBehavior.Properties.Caption = "Default";
            this.ceDefaultFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontVLayoutPanel1.SetRow(this.ceDefaultFontBehavior, 0);
            this.ceDefaultFontBehavior.Size = new System.Drawing.Size(95, 22);
            this.ceDefaultFontBehavior.TabIndex = 0;
            // 
            // ceSegoeUIFontBehavior
            // 
            this.fontVLayoutPanel1.SetColumn(this.ceSegoeUIFontBehavior, 0);
            this.ceSegoeUIFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceSegoeUIFontBehavior.Location = new System.Drawing.Point(1, 31);
            this.ceSegoeUIFontBehavior.Margin = new System.Windows.Forms.Padding(1, 3, 3, 3);
            this.ceSegoeUIFontBehavior.Name = "ceSegoeUIFontBehavior";
            this.ceSegoeUIFontBehavior.Properties.Caption = "Segoe UI";
            this.ceSegoeUIFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontVLayoutPanel1.SetRow(this.ceSegoeUIFontBehavior, 1);
            this.ceSegoeUIFontBehavior.Size = new System.Drawing.Size(95, 22);
            this.ceSegoeUIFontBehavior.TabIndex = 1;
            // 
            // ceTahomaFontBehavior
            // 
            this.fontVLayoutPanel1.SetColumn(this.ceTahomaFontBehavior, 0);
            this.ceTahomaFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceTahomaFontBehavior.Location = new System.Drawing.Point(1, 59);
            this.ceTahomaFontBehavior.Margin = new System.Windows.Forms.Padding(1, 3, 3, 3);
            this.ceTahomaFontBehavior.Name = "ceTahomaFontBehavior";
            this.ceTahomaFontBehavior.Properties.Caption = "Tahoma";
            this.ceTahomaFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontVLayoutPanel1.SetRow(this.ceTahomaFontBehavior, 2);
            this.ceTahomaFontBehavior.Size = new System.Drawing.Size(95, 22);
            this.ceTahomaFontBehavior.TabIndex = 2;
            // 
            // fontVLayoutPanel2
            // 
            this.layoutPanel.SetColumn(this.fontVLayoutPanel2, 3);
            this.fontVLayoutPanel2.Columns.AddRange(new DevExpress.Utils.Layout.TablePanelColumn[] {
                new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 100F)});
            this.fontVLayoutPanel2.Controls.Add(this.ceWindowsDefaultFontBehavior);
            this.fontVLayoutPanel2.Controls.Add(this.ceMessageBoxFontBehavior);
            this.fontVLayoutPanel2.Controls.Add(this.fontHLayoutPanel);
            this.fontVLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fontVLayoutPanel2.Location = new System.Drawing.Point(152, 181);
            this.fontVLayoutPanel2.Margin = new System.Windows.Forms.Padding(0);
            this.fontVLayoutPanel2.Name = "fontVLayoutPanel2";
            this.layoutPanel.SetRow(this.fontVLayoutPanel2, 8);
            this.fontVLayoutPanel2.Rows.AddRange(new DevExpress.Utils.Layout.TablePanelRow[] {
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 28F),
            new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 0F)});
            this.fontVLayoutPanel2.Size = new System.Drawing.Size(253, 85);
            this.fontVLayoutPanel2.TabIndex = 8;
            // 
            // ceWindowsDefaultFontBehavior
            // 
            this.fontVLayoutPanel2.SetColumn(this.ceWindowsDefaultFontBehavior, 0);
            this.ceWindowsDefaultFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceWindowsDefaultFontBehavior.Location = new System.Drawing.Point(2, 3);
            this.ceWindowsDefaultFontBehavior.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceWindowsDefaultFontBehavior.Name = "ceWindowsDefaultFontBehavior";
            this.ceWindowsDefaultFontBehavior.Properties.Caption = "Windows Default";
            this.ceWindowsDefaultFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontVLayoutPanel2.SetRow(this.ceWindowsDefaultFontBehavior, 0);
            this.ceWindowsDefaultFontBehavior.Size = new System.Drawing.Size(248, 22);
            this.ceWindowsDefaultFontBehavior.TabIndex = 0;
            // 
            // ceMessageBoxFontBehavior
            // 
            this.fontVLayoutPanel2.SetColumn(this.ceMessageBoxFontBehavior, 0);
            this.ceMessageBoxFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceMessageBoxFontBehavior.Location = new System.Drawing.Point(2, 31);
            this.ceMessageBoxFontBehavior.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceMessageBoxFontBehavior.Name = "ceMessageBoxFontBehavior";
            this.ceMessageBoxFontBehavior.Properties.Caption = "Message Box";
            this.ceMessageBoxFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontVLayoutPanel2.SetRow(this.ceMessageBoxFontBehavior, 1);
            this.ceMessageBoxFontBehavior.Size = new System.Drawing.Size(248, 22);
            this.ceMessageBoxFontBehavior.TabIndex = 1;
            //
            // fontHLayoutPanel
            //
            this.fontVLayoutPanel2.SetColumn(this.fontHLayoutPanel, 0);
            this.fontHLayoutPanel.Columns.AddRange(new DevExpress.Utils.Layout.TablePanelColumn[] {
                new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 30F),
                new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 70F),
                new DevExpress.Utils.Layout.TablePanelColumn(DevExpress.Utils.Layout.TablePanelEntityStyle.Absolute, 53F)});
            this.fontHLayoutPanel.Controls.Add(this.feFont);
            this.fontHLayoutPanel.Controls.Add(this.ceCustomFontBehavior);
            this.fontHLayoutPanel.Controls.Add(this.btnChooseFont);
            this.fontHLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fontHLayoutPanel.Location = new System.Drawing.Point(0, 56);
            this.fontHLayoutPanel.Margin = new System.Windows.Forms.Padding(0);
            this.fontHLayoutPanel.Name = "fontHLayoutPanel";
            this.fontVLayoutPanel2.SetRow(this.fontHLayoutPanel, 2);
            this.fontHLayoutPanel.Rows.AddRange(new DevExpress.Utils.Layout.TablePanelRow[] {
                new DevExpress.Utils.Layout.TablePanelRow(DevExpress.Utils.Layout.TablePanelEntityStyle.Relative, 100F)});
            this.fontHLayoutPanel.Size = new System.Drawing.Size(253, 28);
            this.fontHLayoutPanel.TabIndex = 2;
            // 
            // feFont
            // 
            this.fontHLayoutPanel.SetColumn(this.feFont, 1);
            this.feFont.Dock = System.Windows.Forms.DockStyle.Fill;
            this.feFont.Location = new System.Drawing.Point(60, 4);
            this.feFont.Margin = new System.Windows.Forms.Padding(0, 4, 3, 4);
            this.feFont.Name = "feFont";
            this.feFont.Properties.Buttons.AddRange(new XtraEditors.Controls.EditorButton[] {
                new XtraEditors.Controls.EditorButton(XtraEditors.Controls.ButtonPredefines.Combo)});
            this.fontHLayoutPanel.SetRow(this.feFont, 0);
            this.feFont.Size = new System.Drawing.Size(137, 20);
            this.feFont.TabIndex = 1;
            // 
            // ceCustomFontBehavior
            // 
            this.fontHLayoutPanel.SetColumn(this.ceCustomFontBehavior, 0);
            this.ceCustomFontBehavior.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ceCustomFontBehavior.Location = new System.Drawing.Point(2, 3);
            this.ceCustomFontBehavior.Margin = new System.Windows.Forms.Padding(2, 3, 0, 3);
            this.ceCustomFontBehavior.Name = "ceCustomFontBehavior";
            this.ceCustomFontBehavior.Properties.Caption = "Custom";
            this.ceCustomFontBehavior.Properties.CheckStyle = XtraEditors.Controls.CheckStyles.Radio;
            this.fontHLayoutPanel.SetRow(this.ceCustomFontBehavior, 0);
            this.ceCustomFontBehavior.Size = new System.Drawing.Size(58, 22);
            this.ceCustomFontBehavior.TabIndex = 0;
            // 
            // btnChooseFont
            // 
            this.fontHLayoutPanel.SetColumn(this.btnChooseFont, 2);
            this.btnChooseFont.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnChooseFont.Location = new System.Drawing.Point(203, 4);
            this.btnChooseFont.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnChooseFont.Name = "btnChooseFont";
            this.fontHLayoutPanel.SetRow(this.btnChooseFont, 0);
            this.btnChooseFont.Size = new System.Drawing.Size(47, 20);
            this.btnChooseFont.TabIndex = 2;
            this.btnChooseFont.Text = @"...";
            this.btnChooseFont.Click += new System.EventHandler(OnChooseFontClick);
            //
            // ceRegisterBonusSkins
            //
            this.layoutPanel.SetColumn(this.ceRegisterBonusSkins, 1);
            this.layoutPanel.SetColumnSpan(this.ceRegisterBonusSkins, 3);
            this.ceRegisterBonusSkins.Location = new System.Drawing.Point(24, 94);
            this.ceRegisterBonusSkins.Margin = new System.Windows.Forms.Padding(2, 3, 3, 3);
            this.ceRegisterBonusSkins.Name = "ceRegisterBonusSkins";
            this.ceRegisterBonusSkins.Properties.Caption = "Register Bonus Skins";
            this.layoutPanel.SetRow(this.ceRegisterBonusSkins, 4);
            this.ceRegisterBonusSkins.Size = new System.Drawing.Size(378, 20);
            this.ceRegisterBonusSkins.TabIndex = 5;
            //
            // scrollableControl
            //
            this.scrollableControl.Controls.Add(this.layoutPanel);
            this.scrollableControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.scrollableControl.Location = new System.Drawing.Point(2, 2);
            this.scrollableControl.Name = "scrollableControl";
            this.scrollableControl.Padding = new System.Windows.Forms.Padding(12);
            this.scrollableControl.Size = new System.Drawing.Size(583, 714);
            this.scrollableControl.TabIndex = 0;
            //
            // contentPanel
            //
            this.contentPanel.Controls.Add(this.scrollableControl);
            this.contentPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.contentPanel.Location = new System.Drawing.Point(0, 0);
            this.contentPanel.Name = "contentPanel";
            this.contentPanel.Size = new System.Drawing.Size(587, 718);
            this.contentPanel.TabIndex = 0;
            // 
            // WinFormsSettingsView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.AutoScrollMinSize = new System.Drawing.Size(0, 630);
            this.Controls.Add(this.contentPanel);
            this.Name = "WinFormsSettingsView";
            this.Size = new System.Drawing.Size(587, 718);
            ((System.ComponentModel.ISupportInitialize)(this.layoutPanel)).EndInit();
            this.layoutPanel.ResumeLayout(false);
            this.layoutPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cePerMonitorDpiAwareness.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSystemDpiAwareness.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceNoneDpiAwareness.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseDefaultUI.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseCompactUI.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.paletteLayoutPanel)).EndInit();
            this.paletteLayoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pgPalette.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pgSkin.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseDirectX.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teTouchScaleFactor.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUseTouchUI.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontVLayoutPanel1)).EndInit();
            this.fontVLayoutPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceDefaultFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSegoeUIFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceTahomaFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontVLayoutPanel2)).EndInit();
            this.fontVLayoutPanel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ceWindowsDefaultFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceMessageBoxFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fontHLayoutPanel)).EndInit();
            this.fontHLayoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.feFont.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceCustomFontBehavior.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRegisterBonusSkins.Properties)).EndInit();
            this.scrollableControl.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contentPanel)).EndInit();
            this.contentPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
