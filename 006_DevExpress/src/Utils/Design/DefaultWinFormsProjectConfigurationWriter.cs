/*
 * Writes a WinFormsProjectSettings object back into the app config document and saves it through
 * the owner. ApplySettings asks the owner for the document and has it build a default
 * configuration when the document is empty. If the document is still empty after that, it throws
 * ProjectConfigurationException. Each setting is then written to its named property. The flags and
 * the touch scale factor become an empty string when they match the default. Skin, palette, font,
 * font behavior and DPI mode are written from their GetParams text. SaveConfiguration runs only
 * after every property has been written.
 */
using System.Collections.Generic;
using DevExpress.Utils.Design.Extensions;

namespace DevExpress.Utils.Design {
    sealed class DefaultWinFormsProjectConfigurationWriter : WinFormsProjectConfigurationBase
                                                           , IVsWinFormsProjectConfigurationWriter {
        public DefaultWinFormsProjectConfigurationWriter(IWinFormsConfigurationOwner configurationOwner)
            : base(configurationOwner) {
        }
        void IVsWinFormsProjectConfigurationWriter.ApplySettings(WinFormsProjectSettings settings) {
            var document = Owner.RequestDocument();
            if(document.IsEmpty)
                Owner.BuildDefaultConfiguration();
            // The document is requested again so the check below sees anything
            // BuildDefaultConfiguration created. The earlier reference was empty.
            document = Owner.RequestDocument();

            // If there is still no document to write into, this throws before any property is
            // written or saved.
            if(document.IsEmpty)
                throw new ProjectConfigurationException();

            WriteSkin(document, settings.Skin);
            WritePalette(document, settings.Palette);
            WriteUseTouchUI(document, settings.UseTouchUI);
            WriteUseCompactUI(document, settings.UseCompactUI);
            // The factor is passed together with UseTouchUI because it is stored only when touch
            // UI differs from its default.
            WriteTouchScaleFactor(document, settings.UseTouchUI, settings.TouchScaleFactor);
            WriteUseDirectX(document, settings.UseDirectX);
            WriteRegisterUserSkins(document, settings.RegisterUserSkins);
            WriteRegisterBonusSkins(document, settings.RegisterBonusSkins);
            WriteFontBehavior(document, settings.FontBehavior);
            WriteFont(document, settings.Font);
            WriteDpiAwarenessMode(document, settings.DpiAwarenessMode);
            WriteCustomPalettes(document, settings.CustomPalettes);

            Owner.SaveConfiguration(document);
        }

        /// <summary>
        /// GetParams is called directly, so the skin must be non-null. The same holds for the
        /// palette, font behavior, font and DPI mode writers below.
        /// </summary>
        private void WriteSkin(IDevExpressAppConfigDocument document, SkinItem skinItem) {
            document.WritePropertyValue(AppConfigSettings.DefaultAppSkinSettingName, skinItem.GetParams());
        }
        private void WritePalette(IDevExpressAppConfigDocument document, PaletteItem palette) {
            document.WritePropertyValue(AppConfigSettings.DefaultPaletteSettingName, palette.GetParams());
        }

        /// <summary>
        /// A value equal to the default is written as an empty string. Reading an empty value
        /// yields that default again, so the round trip keeps it.
        /// </summary>
        private void WriteUseDirectX(IDevExpressAppConfigDocument document, bool value) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultUseDirectX(value)
                ? string.Empty
                : value.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.UseDirectXSettingName, resultValue);
        }

        private void WriteUseTouchUI(IDevExpressAppConfigDocument document, bool value) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultUseTouchUI(value)
                ? string.Empty
                : value.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.UseTouchUISettingName, resultValue);
        }

        private void WriteUseCompactUI(IDevExpressAppConfigDocument document, bool value) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultUseCompactUI(value)
                ? string.Empty
                : value.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.UseCompactUISettingName, resultValue);
        }

        /// <summary>
        /// For example, with touch UI at its default, the factor is blanked whatever its value.
        /// With touch UI changed and a non-default factor, the factor's text is stored.
        /// </summary>
        private void WriteTouchScaleFactor(IDevExpressAppConfigDocument document, bool useTouchUI, float touchScaleFactor) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultUseTouchUI(useTouchUI) ||
                              DefaultWinFormsProjectSettings.IsDefaultTouchScaleFactor(touchScaleFactor)
                ? string.Empty
                : touchScaleFactor.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.TouchScaleFactorSettingName, resultValue);
        }

        private void WriteRegisterUserSkins(IDevExpressAppConfigDocument document, bool value) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultRegisterUserSkins(value)
                ? string.Empty
                : value.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.RegisterUserSkinsSettingName, resultValue);
        }

        private void WriteRegisterBonusSkins(IDevExpressAppConfigDocument document, bool value) {
            var resultValue = DefaultWinFormsProjectSettings.IsDefaultRegisterBonusSkins(value)
                ? string.Empty
                : value.ConvertToString();
            document.WritePropertyValue(AppConfigSettings.RegisterBonusSkinsSettingName, resultValue);
        }

        private void WriteFontBehavior(IDevExpressAppConfigDocument document, FontBehaviorType value) {
            document.WritePropertyValue(AppConfigSettings.FontBehaviorSettingName, value.GetParams());
        }

        private void WriteFont(IDevExpressAppConfigDocument document, ApplicationFont font) {
            document.WritePropertyValue(AppConfigSettings.ApplicationFontSettingName, font.GetParams());
        }

        private void WriteDpiAwarenessMode(IDevExpressAppConfigDocument document, DpiAwarenessMode value) {
            document.WritePropertyValue(AppConfigSettings.DPIAwarenessModeSettingName, value.GetParams());
        }

        /// <summary>
        /// Palettes go through a dedicated document method rather than a named property, matching
        /// ReadCustomPalettesValue on the reading side.
        /// </summary>
        private void WriteCustomPalettes(IDevExpressAppConfigDocument document, IEnumerable<CustomPaletteItem> palettes) {
            document.WriteCustomPalettesValue(palettes);
        }
    }
}
