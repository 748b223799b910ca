/*
 * Builds a WinFormsProjectSettings object from the app config document that the owner supplies.
 * ReadSettings is the entry point. Each private reader fetches one named property, turns it into a
 * typed value and falls back to a DefaultWinFormsProjectSettings value when the property is empty.
 * Some readers also return null for text they cannot use. Custom palettes and the skin are stored
 * on the settings before the palette is read, because a "Custom/" palette is looked up among those
 * palettes and matched to that skin. The font is resolved before the font behavior, whose default
 * is derived from it.
 */
using System;
using DevExpress.Skins;
using DevExpress.XtraEditors;
using DevExpress.Utils.Design.Extensions;
using DevExpress.Utils.Extensions;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Utils.Design {
    sealed class DefaultWinFormsProjectConfigurationReader : WinFormsProjectConfigurationBase
                                                           , IVsWinFormsProjectConfigurationReader {
        /// <summary>
        /// These static parsers are shared by every reader instance. The font parser is built with
        /// FontUtils.GetDefaultFontSize.
        /// </summary>
        private static readonly SkinNameRegex SkinNameRegex = new SkinNameRegex();
        private static readonly ApplicationFontRegex FontRegex = new ApplicationFontRegex(FontUtils.GetDefaultFontSize);

        public DefaultWinFormsProjectConfigurationReader(IWinFormsConfigurationOwner configurationOwner)
            : base(configurationOwner) {
        }

        WinFormsProjectSettings IVsWinFormsProjectConfigurationReader.ReadSettings() {
            var document = Owner.RequestDocument();
            // An empty document yields the default settings without reading any property.
            if (document.IsEmpty)
                return WinFormsProjectSettings.CreateDefaultSettings();

            var settings = new WinFormsProjectSettings();
            // The list is cleared first, so it ends up holding only the palettes read here or the
            // default set.
            settings.CustomPalettes.Clear();
            settings.CustomPalettes.AddRange(ReadCustomPalettes(document));
            settings.Skin = ReadSkin(document) ?? DefaultWinFormsProjectSettings.Skin;
            // Takes the half-filled settings so that a custom palette can be matched against
            // CustomPalettes and Skin, both assigned just above.
            settings.Palette = ReadPalette(document, settings) ?? DefaultWinFormsProjectSettings.Palette;
            settings.UseDirectX = ReadUseDirectX(document);
            settings.UseTouchUI = ReadUseTouchUI(document);
            settings.UseCompactUI = ReadUseCompactUI(document);
            settings.TouchScaleFactor = ReadTouchScaleFactor(document);
            settings.RegisterUserSkins = ReadRegisterUserSkins(document);
            settings.RegisterBonusSkins = ReadRegisterBonusSkins(document);
            settings.Font = ReadFont(document) ?? DefaultWinFormsProjectSettings.AppFont;
            // With no stored behavior, the fallback depends on the font resolved on the previous
            // line.
            settings.FontBehavior = ReadFontBehavior(document) ?? DefaultWinFormsProjectSettings.GetDefaultBehavior(settings.Font);
            settings.DpiAwarenessMode = ReadDpiAwarenessMode(document) ?? DefaultWinFormsProjectSettings.DpiAwarenessMode;

            return settings;
        }

        /// <summary>
        /// Returns null when the value is empty, when it yields no skin name, or when SkinManager
        /// has no skin by that name. ReadSettings then uses the default skin. A compact flag parsed
        /// from the value wraps the skin in a CompactSkinItem.
        /// </summary>
        private SkinItem ReadSkin(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.DefaultAppSkinSettingName);
            if(string.IsNullOrEmpty(value))
                return null;
            bool isCompact;
            var name = SkinNameRegex.ParseSkin(value, out isCompact);
            if(string.IsNullOrEmpty(name))
                return null;
            var skin = SkinManager.Default.Skins[name];
            // The cast to object forces a reference comparison and bypasses any == operator the
            // skin type defines.
            if((object)skin == null)
                return null;

            var item = new SkinItem(skin);
            if(!isCompact)
                return item;

            return new CompactSkinItem(item);
        }

        /// <summary>
        /// Plain names become a new PaletteItem. Values starting with "Custom/" name a stored
        /// custom palette. For example, "Custom/Ocean" matches the entry named "Ocean" whose
        /// SkinName equals the current skin's name. Null means no palette matched.
        /// </summary>
        private PaletteItem ReadPalette(IDevExpressAppConfigDocument document, WinFormsProjectSettings settings = null) {
            var palette = document.ReadPropertyValue(AppConfigSettings.DefaultPaletteSettingName);
            if(string.IsNullOrEmpty(palette))
                return null;
            if(palette.StartsWith("Custom/")){
                // Substring(7) strips the seven-character "Custom/" prefix. Here settings is
                // dereferenced, so the caller must pass it with Skin already set.
                var item = settings.CustomPalettes.FirstOrDefault(c => c.SkinName == settings.Skin.Name && c.Name == palette.Substring(7));
                if (item == null)
                    return null;
                return item.Clone();
            }
            return new PaletteItem(palette);
        }

        /// <summary>
        /// An empty value falls back to the default, and any other text goes through ToBoolean. The
        /// next three flag readers follow the same pattern.
        /// </summary>
        private bool ReadUseDirectX(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.UseDirectXSettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.UseDirectX : value.ToBoolean();
        }

        private bool ReadRegisterUserSkins(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.RegisterUserSkinsSettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.RegisterUserSkins : value.ToBoolean();
        }

        private bool ReadRegisterBonusSkins(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.RegisterBonusSkinsSettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.RegisterBonusSkins : value.ToBoolean();
        }

        private bool ReadUseTouchUI(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.UseTouchUISettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.UseTouchUI : value.ToBoolean();
        }

        private bool ReadUseCompactUI(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.UseCompactUISettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.UseCompactUI : value.ToBoolean();
        }

        private float ReadTouchScaleFactor(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.TouchScaleFactorSettingName);
            return string.IsNullOrEmpty(value) ? DefaultWinFormsProjectSettings.TouchScaleFactor : value.ToSingle(1f);
        }

        /// <summary>
        /// A null result, returned for an empty value and otherwise the fallback handed to
        /// GetValueSafe, makes ReadSettings derive the behavior from the font.
        /// </summary>
        private FontBehaviorType ReadFontBehavior(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.FontBehaviorSettingName);
            return string.IsNullOrEmpty(value)
                ? null
                : value.GetValueSafe(x => new FontBehaviorType(x.ToEnum<WindowsFormsFontBehavior>()), null);
        }

        /// <summary>
        /// Returns null for an empty value, an unparsable value, or a parsed font that fails
        /// IsFontValid. ReadSettings then uses the default application font.
        /// </summary>
        private ApplicationFont ReadFont(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.ApplicationFontSettingName);
            if(string.IsNullOrEmpty(value))
                return null;
            var font = FontRegex.ParseFont(value);
            return font != null && font.IsFontValid()
                ? font
                : null;
        }

        /// <summary>
        /// Uses the same pattern as ReadFontBehavior but converts to DpiAwarenessKind. Null selects
        /// the default mode.
        /// </summary>
        private DpiAwarenessMode ReadDpiAwarenessMode(IDevExpressAppConfigDocument document) {
            var value = document.ReadPropertyValue(AppConfigSettings.DPIAwarenessModeSettingName);
            return string.IsNullOrEmpty(value)
                ? null
                : value.GetValueSafe(x => new DpiAwarenessMode(x.ToEnum<DevExpress.Utils.DPI.DpiAwarenessKind>()), null);
        }

        /// <summary>
        /// A null sequence from the document means nothing is stored and the default palettes
        /// apply. Otherwise the sequence is copied into a new array.
        /// </summary>
        private CustomPaletteItem[] ReadCustomPalettes(IDevExpressAppConfigDocument document) {
            IEnumerable<CustomPaletteItem> palettes = document.ReadCustomPalettesValue();

            return palettes == null
                ? DefaultWinFormsProjectSettings.CustomPalettes
                : palettes.ToArray();
        }
    }
}
