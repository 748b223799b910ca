/*
 * Stores AppConfigSetting entries by key and returns either the value or the XML element of one;
 * both reads return null when the key is unknown.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace DevExpress.Utils.Design {
    sealed class DevExpressAppSettingsBag {
        readonly Dictionary<string, AppConfigSetting> settingsCore;

        public DevExpressAppSettingsBag() {
            settingsCore = new Dictionary<string, AppConfigSetting>();
        }

        public void AddSetting(string settingKey, AppConfigSetting setting) {
            // Indexer assignment replaces an existing entry with the same key instead of throwing.
            settingsCore[settingKey] = setting;
        }

        public string ReadSettingValue(string settingKey) {
            var data = ReadSettingCore(settingKey);
            if (data == null)
                return null;

            return data.Value;
        }

        public XElement ReadSettingElement(string settingKey) {
            var data = ReadSettingCore(settingKey);
            if (data == null)
                return null;

            return data.Element;
        }

        AppConfigSetting ReadSettingCore(string settingKey) {
            AppConfigSetting value;
            // A missing key yields null instead of an exception; a null key still throws, as
            // Dictionary does.
            if (!settingsCore.TryGetValue(settingKey, out value))
                return null;

            return value;
        }
    }
}
