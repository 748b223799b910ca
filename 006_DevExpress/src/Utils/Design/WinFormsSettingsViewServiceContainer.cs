/*
 * Builds the services a WinForms project-settings editor needs and drives that editor's state. The
 * container registers factories for project access, skin storage, environment checks, messages,
 * errors, a wait indicator and a delayed command runner. The controller reads the project's
 * settings through those services and keeps a clone as a baseline. It exposes each setting as a
 * bindable property whose setter writes into the live settings, raises change notifications and
 * queues Apply through the delayed command service. Apply writes the settings to the project
 * configuration and look-and-feel, then re-clones the baseline so HasChanges turns false.
 * Initialize must run before the properties are read, because settings stays null until then.
 */
using DevExpress.Design.UI;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.About;
using DevExpress.XtraEditors;
using System;
using System.Drawing;
using System.Linq;
namespace DevExpress.Utils.Design{
	public sealed class WinFormsSettingsViewServiceContainer:ServiceContainer{
		public WinFormsSettingsViewServiceContainer(XtraUserControl ownerControl,UserLookAndFeel lookAndFeel,IServiceProvider host)
			: base(null){
			// Each registration is a factory lambda that captures host, lookAndFeel or
			// ownerControl and hands it to the service it builds.
			this.Register<IVsWinFormsProjectService>(()=>new VsDefaultWinFormsProjectService(host));
			this.Register<ISkinStorageService>(()=>new DefaultSkinStorageService());
			this.Register<ISystemEnvironmentService>(()=>new DefaultSystemEnvironmentService(host));
			this.Register<IProjectLookAndFeelService>(()=>new DefaultProjectLookAndFeelService(host));
			this.Register<IDesignerInitializationService>(()=>new DefaultDesignerInitializationService(host));
			this.Register<IVsWinFormsProjectMessageService>(()=>new DefaultWinFormsProjectMessageService(lookAndFeel));
			this.Register<IWinFormsSettingsErrorService>(()=>new DefaultWinFormsSettingsErrorService(ownerControl));
			this.Register<IWaitIndicatorService>(()=>new DefaultWaitIndicatorService(ownerControl));
			this.Register<IDelayedCommandService>(()=>new DefaultDelayedCommandService(1000));
		}
	}
	public class WinFormsSettingsViewController:BindableObject{
		/// <summary>
		/// The single mode shown to the user is stored as the two flags UseTouchUI and
		/// UseCompactUI; see the ApplicationUI setter.
		/// </summary>
		public enum ApplicationUIMode{
			Default = 0,
			TouchUI = 1,
			CompactUI = 2
		}
		readonly IServiceContainer services;
		WinFormsProjectSettings settings;
		/// <summary>
		/// Snapshot taken by SynchronizeSettings; HasChanges compares the live settings against it.
		/// </summary>
		WinFormsProjectSettings source;
		readonly System.Lazy<SkinItemCollection> skinsLazy;
		/// <summary>
		/// Unlike the Lazy fields, which load once, these caches are reset with SetDirty whenever
		/// the skin or the custom palettes change.
		/// </summary>
		readonly ValueCache<PaletteItemCollection> palettesLazy;
		readonly ValueCache<PaletteItemCollection> customPalettesLazy;
		readonly System.Lazy<System.Collections.Generic.ICollection<DpiAwarenessMode>> dpiAwarenessModeListLazy;
		/// <summary>
		/// Holds the user's chosen font apart from Settings.Font, so a custom font survives
		/// switching FontBehavior away from custom and back.
		/// </summary>
		ApplicationFont displayFont;
		WinFormsSettingsViewControllerStatus controllerStatus;
		ApplicationUIMode applicationUI;
		string newCustomPaletteName = string.Empty;
		public WinFormsSettingsViewController(IServiceContainer services){
			this.services=services;
			displayFont = null;
			// Each loader runs on the first read of Skins, Palettes, CustomPalettes or
			// DpiAwarenessModeList.
			skinsLazy=new System.Lazy<SkinItemCollection>(LoadSkins);
			palettesLazy=new ValueCache<PaletteItemCollection>(LoadPalettes);
			customPalettesLazy=new ValueCache<PaletteItemCollection>(LoadCustomPalettes);
			dpiAwarenessModeListLazy=new System.Lazy<System.Collections.Generic.ICollection<DpiAwarenessMode>>(LoadDPIAwarenessList);
		}
		/// <summary>
		/// The baseline is cloned before the UI mode is derived. If both flags are set, CompactUI
		/// wins because it is checked last. If neither is set, applicationUI keeps its default,
		/// Default. The empty property name is the usual signal that every property may have
		/// changed.
		/// </summary>
		public void Initialize(){
			ResolveService<IDesignerInitializationService>().Initialize();
			controllerStatus=GetDefaultControllerStatus();
			settings=LoadSettings();
			SynchronizeSettings();
			if(settings.UseTouchUI)
				applicationUI = ApplicationUIMode.TouchUI;
			if(settings.UseCompactUI)
				applicationUI = ApplicationUIMode.CompactUI;
			RaisePropertyChanged(string.Empty);
		}
		public SkinItem Skin{
			// Falls back to the first enumerated skin when none is stored; First throws if the
			// collection is empty.
			get{ return Settings.Skin ?? Skins.First(); }
			set{
				if(Skin == value)
					return;
				Settings.Skin=value;
				// Palettes belong to a skin, so the stored palette is cleared and the Palette
				// getter falls back to the new skin's first palette.
				Settings.Palette=null;
				OnSkinChanged();
				RaisePropertyChanged("Skin");
				RaisePropertyChanged("Palette");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		/// <summary>
		/// Marks both palette caches dirty so they reload for the new skin. A bonus skin switches
		/// RegisterBonusSkins on but never off, while RegisterUserSkins follows whether the skin is
		/// custom. Those setters raise their own notifications and queue Apply.
		/// </summary>
		void OnSkinChanged(){
			palettesLazy.SetDirty();
			customPalettesLazy.SetDirty();
			if(Skin != null){
				if(SkinEngineHelper.IsBonusSkin(Skin.Name))
					RegisterBonusSkins = true;
				RegisterUserSkins = SkinCollectionHelper.IsCustomSkin(Skin.Name);
			}
		}
		public PaletteItem Palette{
			// Null when the current skin has no palettes; otherwise the stored palette or the
			// skin's first one.
			get{ return ArePalettesAvailable() ? Settings.Palette ?? Palettes.First() : null; }
			set{
				if(Palette == value)
					return;
				Settings.Palette=value;
				RaisePropertyChanged("Palette");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public bool ShowPalettes{
			get{ return ArePalettesAvailable(); }
		}
		public ApplicationFont Font{
			get{ return Settings.Font; }
			set{
				if (EqualityHelper.AreEqual(Font, value))
					return;
				Settings.Font = value;
				// Copies the new font into displayFont so the two stay equal after a direct font
				// change.
				UpdateDisplayFont();
				RaisePropertyChanged("Font");
				RaisePropertyChanged("DisplayFont");
				RaisePropertyChanged("FontString");
				RaisePropertyChanged("FontBehavior");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public ApplicationFont DisplayFont{
			get{ return displayFont; }
			set{
				if(EqualityHelper.AreEqual(DisplayFont, value))
					return;
				displayFont = value;
				// Settings.Font takes displayFont only under a custom FontBehavior; otherwise it
				// gets the application default, and the choice waits in displayFont.
				UpdateFont();
				RaisePropertyChanged("DisplayFont");
				RaisePropertyChanged("Font");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public string FontString{
			get{
				string fontString = string.Empty;
				// Tests Font for null but formats DisplayFont.
				if(Font != null)
					fontString = ApplicationFontFormatHelper.ToDisplayString(DisplayFont);
				return fontString;
			}
		}
		public bool UseDirectX {
			get{ return Settings.UseDirectX;  }
			set {
				if (UseDirectX == value)
					return;
				Settings.UseDirectX = value;
				RaisePropertyChanged("UseDirectX");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		void ResetPalette() {
			 if(Palette != null && Palette.Kind == PaletteKind.Custom)
				Palette = null;
		}
		public DpiAwarenessMode DpiAwarenessMode {
			// A null stored mode falls back to the first mode the environment reports.
			get{ return Settings.DpiAwarenessMode ?? DpiAwarenessModeList.First(); }
			set{
				if(DpiAwarenessMode == value)
					return;
				Settings.DpiAwarenessMode=value;
				RaisePropertyChanged("DpiAwarenessMode");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public ApplicationUIMode ApplicationUI{
			get{ return applicationUI; }
			// There is no equality check, so every assignment notifies and queues Apply. A value
			// outside the three cases leaves both flags unchanged.
			set{
				applicationUI = value;
				switch(applicationUI) {
					case ApplicationUIMode.Default:
						Settings.UseTouchUI = false;
						Settings.UseCompactUI = false;
						break;
					case ApplicationUIMode.TouchUI:
						Settings.UseTouchUI = true;
						Settings.UseCompactUI = false;
						break;
					case ApplicationUIMode.CompactUI:
						Settings.UseTouchUI = false;
						Settings.UseCompactUI = true;
						break;
				}
				RaisePropertyChanged("ApplicationUI");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public float TouchScaleFactor{
			get { return Settings.TouchScaleFactor; }
			set{
				if (TouchScaleFactor == value)
					return ;
				Settings.TouchScaleFactor = value;
				RaisePropertyChanged("TouchScaleFactor");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public bool RegisterUserSkins {
			get{ return Settings.RegisterUserSkins; }
			set{
				if (RegisterUserSkins == value )
					return;
				Settings.RegisterUserSkins = value;
				RaisePropertyChanged("RegisterUserSkins");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public bool RegisterBonusSkins {
			get{ return Settings.RegisterBonusSkins; }
			set{
				if (RegisterBonusSkins == value )
					return;
				Settings.RegisterBonusSkins = value;
				RaisePropertyChanged("RegisterBonusSkins");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		public FontBehaviorType FontBehavior {
			get{ return Settings.FontBehavior;  }
			set {
				if (FontBehavior == value )
					return;
				Settings.FontBehavior = value; 
				UpdateFont();
				RaisePropertyChanged("Font");
				RaisePropertyChanged("DisplayFont");
				RaisePropertyChanged("FontBehavior");
				RaisePropertyChanged("HasChanges");
				OnSettingsChanged();
			}
		}
		void UpdateFont() {
			Settings.Font = DefaultWinFormsProjectSettings.IsCustomFontBehavior(FontBehavior) ? DisplayFont : DefaultWinFormsProjectSettings.AppFont;
		}
		void UpdateDisplayFont() {
				displayFont = Font;
		}
		public WinFormsSettingsViewControllerStatus ControllerStatus{
			get{ return controllerStatus; }
			set{
				if(ControllerStatus == value)
					return;
				controllerStatus=value;
				RaisePropertyChanged("ControllerStatus");
			}
		}
		public bool HasChanges{
			// True from any property change until Apply succeeds and re-snapshots.
			get{ return !settings.Equals(source); }
		}
		public bool CanEditPalette{
			// True when the current palette's name matches one of the current skin's custom
			// palettes.
			get{ return CustomPalettes.Any(palette => palette.Name == Palette.Name); }
		}
        public SkinItemCollection Skins{
			get{ return skinsLazy.Value; }
		}
		public PaletteItemCollection Palettes{
			get{ return palettesLazy.Value; }
		}
		public PaletteItemCollection CustomPalettes{
			get{ return customPalettesLazy.Value; }
		}
		public System.Collections.Generic.ICollection<DpiAwarenessMode> DpiAwarenessModeList{
			get{ return dpiAwarenessModeListLazy.Value; }
		}
		/// <summary>
		/// The new palette is added to the settings and selected, which queues Apply. It is then
		/// pushed into the common skin so the designer can show it.
		/// </summary>
		public void AddCustomPalette(string paletteName,Utils.Svg.SvgPalette svgPalette){
			var newPalette = new CustomPaletteItem(Skin.Name, paletteName, svgPalette);
			Settings.CustomPalettes.Add(newPalette);
			customPalettesLazy.SetDirty();
			RaisePropertyChanged("CustomPalettes");
			this.Palette = newPalette;
			EnsureCustomPalettesDesignTimeLoaded();
		}
		/// <summary>
		/// When no custom palette has that name, nothing happens. Otherwise the SVG palette is
		/// cloned, and the old item is removed from the settings and, only if that succeeds, from
		/// the skin. A new item under the new name is then added and selected.
		/// </summary>
		public void RenameCustomPalette(string paletteName,string newPaletteName){
			CustomPaletteItem paletteToRename = CustomPalettes.FirstOrDefault(palette => palette.Name == paletteName) as CustomPaletteItem;
			if(paletteToRename != null){
				Utils.Svg.SvgPalette svgPalette = paletteToRename.Palette.Clone();
				if(Settings.CustomPalettes.Remove(paletteToRename))
					if(Skin.RemoveCustomPalette(paletteToRename))
						palettesLazy.SetDirty();
				CustomPaletteItem newPalette = new CustomPaletteItem(Skin.Name, newPaletteName, svgPalette);
				Settings.CustomPalettes.Add(newPalette);
				customPalettesLazy.SetDirty();
				RaisePropertyChanged("CustomPalettes");
				this.Palette = newPalette;
				EnsureCustomPalettesDesignTimeLoaded();
			}
		}
		public void RemoveCustomPalette(string paletteName){
			CustomPaletteItem paletteToRemove = CustomPalettes.FirstOrDefault(palette => palette.Name == paletteName) as CustomPaletteItem;
			if(Settings.CustomPalettes.Remove(paletteToRemove)){
				customPalettesLazy.SetDirty();
				if(Skin.RemoveCustomPalette(paletteToRemove))
					palettesLazy.SetDirty();
				// Only a removal of the selected palette resets Palette and queues Apply;
				// otherwise bindings just re-read HasChanges.
				if(paletteToRemove.Equals(Palette))
					this.Palette=null;
				else
					RaisePropertyChanged("HasChanges");
			}
		}
		/// <summary>
		/// Replaces the selected custom palette with a new item that has the same skin and name and
		/// the new SVG palette. Palette is set first, so Skin.UpdateCustomPalette receives the new
		/// item. If the selected palette is not custom, nothing happens.
		/// </summary>
		public void UpdateCustomPalette(Utils.Svg.SvgPalette svgPalette){
			var paletteToRename=this.Palette as CustomPaletteItem;
			if(paletteToRename != null){
				var newPalette = new CustomPaletteItem(paletteToRename.SkinName,paletteToRename.Name,svgPalette);
				this.Palette=newPalette;
				Settings.CustomPalettes.Remove(paletteToRename);
				Settings.CustomPalettes.Add(newPalette);
				customPalettesLazy.SetDirty();
				if(Skin.UpdateCustomPalette(this.Palette, svgPalette))
					palettesLazy.SetDirty();
				RaisePropertyChanged("Palette");
				RaisePropertyChanged("CustomPalettes");
				RaisePropertyChanged("HasChanges");
			}
		}
		/// <summary>
		/// Adds a clone of each custom palette that the common skin lacks under that name; entries
		/// already present are left as they are.
		/// </summary>
		public void EnsureCustomPalettesDesignTimeLoaded() {
			Skin skin = Skin.CommonSkin;
			foreach(CustomPaletteItem palette in CustomPalettes){
				if(skin.CustomSvgPalettes[palette.Name] == null){
					Utils.Svg.SvgPaletteKey key = new Utils.Svg.SvgPaletteKey(-1, palette.Name);
					skin.CustomSvgPalettes.Add(key,palette.Palette.Clone());
				}
			}
		}
		void OnSettingsChanged(){
			// Apply re-checks HasChanges when it runs, so a queued call after the settings return
			// to the baseline does nothing.
			ResolveService<IDelayedCommandService>().Execute(Apply);
		}
		public void Apply(){
			if(!HasChanges)
				return;
			ApplyCore();
		}
		/// <summary>
		/// The configuration is written before the look-and-feel is applied. On either failure the
		/// baseline is not refreshed, so HasChanges stays true. A ProjectConfigurationException
		/// shows a fixed message, and any other exception goes to the error service. The wait
		/// indicator closes in every case.
		/// </summary>
		internal void ApplyCore() {
			UXLogger.Log("WinFormsSettingsDesigner:ApplySettings({0})", Settings.ToString());
			IWaitIndicatorService waitIndicatorService = ResolveService<IWaitIndicatorService>();
			waitIndicatorService.Show();
			try {
				ResolveService<IVsWinFormsProjectService>().ConfigurationWriter.ApplySettings(Settings);
				ResolveService<IProjectLookAndFeelService>().Apply(Settings);
				SynchronizeSettings(true);
			} catch(ProjectConfigurationException) {
				ResolveService<IVsWinFormsProjectMessageService>().ShowMessage(DevExpress.Design.Properties.Resources.CannotUpdateProjectConfigurationMessage, null);
			} catch(Exception exception) {
				ResolveService<IWinFormsSettingsErrorService>().DisplayError(exception);
			} finally {
				waitIndicatorService.Close();
			}
		}
		void SynchronizeSettings(bool updateBindings = false){
			source=settings.Clone();
			// Resets displayFont from the stored Font, discarding a custom font that was never
			// written to the settings.
			displayFont = CloneHelper.CloneValue(settings, x => Font);
			if(updateBindings)
				RaisePropertyChanged("HasChanges");
		}
		WinFormsSettingsViewControllerStatus GetDefaultControllerStatus(){
			// An attached debugger puts the editor in the Disabled status.
			if(ResolveService<ISystemEnvironmentService>().IsDebuggerAttached)
				return WinFormsSettingsViewControllerStatus.Disabled;
			return WinFormsSettingsViewControllerStatus.Default;
		}
		/// <summary>
		/// An XmlException yields default settings and the Disabled status, which overrides the
		/// status Initialize set just before. Other exceptions propagate to the caller.
		/// </summary>
		internal WinFormsProjectSettings LoadSettings(){
			WinFormsProjectSettings result;
			try {
				result = ResolveService<IVsWinFormsProjectService>().ConfigurationReader.ReadSettings();
			} catch(System.Xml.XmlException) {
				result = WinFormsProjectSettings.CreateDefaultSettings();
				ControllerStatus = WinFormsSettingsViewControllerStatus.Disabled;
			}
			return result;
		}
		SkinItemCollection LoadSkins(){
			return ResolveService<ISkinStorageService>().EnumerateSkins();
		}
		bool ArePalettesAvailable() {
			return Skin != null && Skin.ContainsPalettes();
		}
		PaletteItemCollection LoadPalettes(){
			return !ArePalettesAvailable() ? new PaletteItemCollection(new PaletteItem[0]) : Skin.LoadPalettes();
		}
		PaletteItemCollection LoadCustomPalettes(){
			if(!ArePalettesAvailable())
				return new PaletteItemCollection(new PaletteItem[0]);
			// Keeps only the current skin's custom palettes and wraps each one in a new item.
			return new PaletteItemCollection(Settings.CustomPalettes.Where(item => item.SkinName==Skin.Name).Select(item => (PaletteItem)new CustomPaletteItem(item.SkinName, item.Name, item.Palette)).ToList());
		}
		System.Collections.Generic.ICollection<DpiAwarenessMode> LoadDPIAwarenessList(){
			var systemService = ResolveService<ISystemEnvironmentService>();
			return systemService.EnumerateAvailableDPIModes();
		}
		internal TService ResolveService<TService>(){
			return Services.Resolve<TService>();
		}
		internal IServiceContainer Services{
			get{ return services; }
		}
		public WinFormsProjectSettings Settings{
			get{ return settings; }
		}
	}
}
