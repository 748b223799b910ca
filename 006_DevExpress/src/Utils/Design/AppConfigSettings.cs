/*
 * Holds the names used to find and read application settings in an XML configuration document:
 * element names for the configuration structure, then the keys of the individual options.
 */
namespace DevExpress.Utils.Design {
    static class AppConfigSettings {
        public static string ConfigurationElement = "configuration";
        public static string ConfigSectionsElement = "configSections";
        public static string SectionGroupElement = "sectionGroup";
        public static string SectionElement = "section";
        public static string ApplicationSettingsElement = "applicationSettings";
        /// <summary>
        /// Same text as ApplicationSettingsElement; it is kept as a separate name for a section
        /// group rather than an element.
        /// </summary>
        public static string ApplicationSettingsGroup = "applicationSettings";
        /// <summary>
        /// Unlike the other names, this is not a literal; it is the full type name of AppSettings,
        /// including its namespace, so renaming or moving that type changes this element name.
        /// </summary>
        public static string AppSettingsElement = typeof(DevExpress.LookAndFeel.Design.AppSettings).FullName;
        public static string SettingsElement = "setting";
        public static string ValueElement = "value";

        /// <summary>
        /// From here on the strings are setting names (keys of individual options) rather than XML
        /// element names.
        /// </summary>
        public static string DefaultAppSkinSettingName = "DefaultAppSkin";
        public static string DefaultPaletteSettingName = "DefaultPalette";
        public static string UseTouchUISettingName = "TouchUI";
        public static string UseCompactUISettingName = "CompactUI";
        public static string TouchScaleFactorSettingName = "TouchScaleFactor";
        public static string UseDirectXSettingName = "DirectX";
		public static string RegisterUserSkinsSettingName = "RegisterUserSkins";
		public static string RegisterBonusSkinsSettingName = "RegisterBonusSkins";
        public static string FontBehaviorSettingName = "FontBehavior";
        public static string ApplicationFontSettingName = "DefaultAppFont";
        public static string DPIAwarenessModeSettingName = "DPIAwarenessMode";
        public static string CustomPaletteSettingName = "CustomPaletteCollection";
        /// <summary>
        /// An element name, not a setting name, although it sits among them.
        /// </summary>
        public static string CustomPaletteElement = "CustomPalette";

    }
}
