/*
 * Stores string settings and a serialized custom palette collection inside an app.config-style
 * XDocument, which it edits in place. Reads go through a settings bag that is built once, on first
 * use, by collecting every setting element that has both a name attribute and a value child. Each
 * write first calls EnsureConfiguration to build the skeleton: declaration, configuration root,
 * configSections registration and the applicationSettings section. It then finds or creates the
 * setting's value element and changes its content directly.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DevExpress.LookAndFeel.Design;
using DevExpress.Utils.Internal;
using DevExpress.Utils.Svg;
namespace DevExpress.Utils.Design
{
	class DevExpressAppConfigDocument : IDevExpressAppConfigDocument
	{
		/// <summary>
		/// The caller's XDocument instance is modified by every write; ToString reads it back as
		/// XML text.
		/// </summary>
		readonly XDocument document;
		/// <summary>
		/// Deferred until the first read or write, so the bag reflects only the setting elements
		/// present at that moment.
		/// </summary>
		readonly Lazy<DevExpressAppSettingsBag> settingsBag;
		DevExpressAppSettingsBag SettingsBag { [DebuggerStepThrough]get { return settingsBag.Value; } }
		XDocument Document { [DebuggerStepThrough]get { return document; } }
		public DevExpressAppConfigDocument(XDocument document)
		{
			this.document = document;
			this.settingsBag = new Lazy<DevExpressAppSettingsBag>(BuildAppSettingsBag);
		}
		string IDevExpressAppConfigDocument.ReadPropertyValue(string settingKey)
		{
			// Reading never calls EnsureConfiguration, so a read leaves the document unchanged.
			return SettingsBag.ReadSettingValue(settingKey);
		}
		void IDevExpressAppConfigDocument.WritePropertyValue(string settingKey, string value)
		{
			// Must run before EnsureSettingElement, which throws when the applicationSettings/app
			// settings element does not exist yet.
			EnsureConfiguration();
			var settingElement = SettingsBag.ReadSettingElement(settingKey);
			// When the key is unknown, a settings element named after the key with
			// serializeAs="String" and an empty value child is created under the app settings
			// element.
			if (settingElement == null)
				settingElement = EnsureSettingElement(settingKey);
			settingElement.Value = value;
		}
		/// <summary>
		/// Reports false even when the wrapped document has no elements yet; only the
		/// empty-document class reports true.
		/// </summary>
		bool IDevExpressAppConfigDocument.IsEmpty { get { return false; } }
		string IDevExpressAppConfigDocument.ToString()
		{
			return XDocumentHelper.ReadXml(Document);
		}
		void IDevExpressAppConfigDocument.WriteCustomPalettesValue(IEnumerable<CustomPaletteItem> palettes)
		{
			EnsureConfiguration();
			var element = SettingsBag.ReadSettingElement(AppConfigSettings.CustomPaletteSettingName);
			if (element == null)
				element = EnsureCustomPaletteCollectionSettingElement();
			// Existing children are removed, so the stored collection is replaced rather than
			// merged; with no palettes the value element is left empty.
			element.RemoveNodes();
			if (palettes.Any())
			{
				var palettesCollection = new CustomPaletteCollection();
				foreach (var item in palettes)
				{
					// Each palette is keyed by its name and skin name.
					var key = new SvgCustomPaletteKey(-1, item.Name, item.SkinName);
					palettesCollection.Palettes.Add(key, item.Palette);
				}
				using (var stream = new MemoryStream())
				{
					// The collection is serialized into memory and rewound to position 0 so
					// CreateXDocument parses from the start; its root becomes the value element's
					// first child.
					SafeXml.Serialize<CustomPaletteCollection>(stream, palettesCollection);
					stream.Position = 0;
					element.Add(SafeXml.CreateXDocument(stream).Root);
				}
			}
		}
		IEnumerable<CustomPaletteItem> IDevExpressAppConfigDocument.ReadCustomPalettesValue()
		{
			var element = SettingsBag.ReadSettingElement(AppConfigSettings.CustomPaletteSettingName);
			// Returns null, not an empty sequence, when the setting is absent or holds no
			// serialized collection.
			if (element == null || element.FirstNode == null)
				return null;
			var palettesCollection = SafeXml.Deserialize(element.FirstNode.CreateReader(), typeof(CustomPaletteCollection)) as CustomPaletteCollection;
			// CustomPaletteItem takes the skin name first, while the key stores name then skin
			// name, so the arguments are swapped here on purpose to match.
			return palettesCollection.Palettes.Select(x => new CustomPaletteItem(x.Key.SkinName, x.Key.Name, x.Value));
		}
		XElement EnsureCustomPaletteCollectionSettingElement()
		{
			var appSettings = GetAppSettingsElement();
			// Both callers run EnsureConfiguration first, so this is reached only if that skeleton
			// could not be found afterwards.
			if (appSettings == null)
				throw new Exception();
			// Finds the settings element whose name attribute is the palette setting name,
			// creating it with serializeAs="Xml" if needed, then its value child.
			var settingElement = appSettings
				.EnsureElementWithAttribute(AppConfigSettings.SettingsElement, "name", AppConfigSettings.CustomPaletteSettingName, x => CreateCustomPalettesElement())
				.EnsureElement(AppConfigSettings.ValueElement);
			return settingElement;
		}
		XElement CreateCustomPalettesElement()
		{
			return new XElement(AppConfigSettings.SettingsElement, new XAttribute("name", AppConfigSettings.CustomPaletteSettingName), new XAttribute("serializeAs", "Xml"));
		}
		void EnsureConfiguration()
		{
			// Each step finds or creates one level: declaration, configuration root,
			// configSections as its first child, the section group, then the section registration
			// inside it.
			document.EnsureDefaultDeclation()
				.EnsureRootElement(AppConfigSettings.ConfigurationElement)
				.EnsureElementFirst(AppConfigSettings.ConfigSectionsElement)
				.EnsureElementWithAttribute(AppConfigSettings.SectionGroupElement, "name", AppConfigSettings.ApplicationSettingsGroup, x => CreateSectionGroupElement())
				.EnsureElementWithAttribute(AppConfigSettings.SectionElement, "name",
											AppConfigSettings.AppSettingsElement, x => CreateSectionElement());
			// .NET requires configSections to be the first child of configuration, so
			// applicationSettings is placed after it rather than first.
			document
				.Root.EnsureElementAfter(AppConfigSettings.ApplicationSettingsElement, GetConfigSectionsElement())
				.EnsureElement(AppConfigSettings.AppSettingsElement);
		}
		XElement EnsureSettingElement(string paramName)
		{
			var appSettings = GetAppSettingsElement();
			if (appSettings == null)
				throw new Exception();
			var settingElement = appSettings
				.EnsureElementWithAttribute(AppConfigSettings.SettingsElement, "name", paramName, x => CreateSettingsElement(paramName))
				.EnsureElement(AppConfigSettings.ValueElement);
			return settingElement;
		}
		XElement CreateSectionGroupElement()
		{
			return new XElement(AppConfigSettings.SectionGroupElement,
								new XAttribute("name", AppConfigSettings.ApplicationSettingsGroup),
								new XAttribute("type", typeof(System.Configuration.ApplicationSettingsGroup).FullName + ", System"));
		}
		XElement CreateSectionElement()
		{
			return new XElement(AppConfigSettings.SectionElement,
								new XAttribute("name", typeof(AppSettings).FullName),
								new XAttribute("type", typeof(System.Configuration.ClientSettingsSection).AssemblyQualifiedName),
								new XAttribute("requirePermission", false));
		}
		XElement CreateSettingsElement(string paramName)
		{
			return new XElement(AppConfigSettings.SettingsElement,
								new XAttribute("name", paramName),
								new XAttribute("serializeAs", "String"));
		}
		/// <summary>
		/// Collects children named SettingsElement and children named after the palette setting;
		/// yields an empty list when the app settings element is missing.
		/// </summary>
		IEnumerable<XElement> LoadSettingsElements()
		{
			var settingElements = new List<XElement>();
			XElement settings = GetAppSettingsElement();
			if (settings != null)
			{
				settingElements.AddRange(settings.GetElements(AppConfigSettings.SettingsElement));
				settingElements.AddRange(settings.GetElements(AppConfigSettings.CustomPaletteSettingName));
			}
			return settingElements;
		}
		XElement GetAppSettingsElement()
		{
			var element = document.Root
									 .GetElement(AppConfigSettings.ApplicationSettingsElement)
									 .GetElement(AppConfigSettings.AppSettingsElement);
			return element;
		}
		XElement GetConfigSectionsElement()
		{
			return document.Root.GetElement(AppConfigSettings.ConfigSectionsElement);
		}
		DevExpressAppSettingsBag BuildAppSettingsBag()
		{
			var bag = new DevExpressAppSettingsBag();
			IEnumerable<XElement> settingElements = LoadSettingsElements();
			if (settingElements == null)
				return bag;
			foreach (XElement settingXML in settingElements)
			{
				string propertyName = settingXML.GetAttributeValue("name");
				XElement valueElement = settingXML.GetElement("value");
				// Elements lacking a name attribute or a value child are skipped rather than added
				// with nulls.
				if ((propertyName != null) && (valueElement != null))
				{
					bag.AddSetting(propertyName, new AppConfigSetting(valueElement, valueElement.GetValue()));
				}
			}
			return bag;
		}
	}
	class DevExpressAppEmptyConfigDocument : IDevExpressAppConfigDocument
	{
		string IDevExpressAppConfigDocument.ReadPropertyValue(string settingKey)
		{
			throw new NotImplementedException();
		}
		void IDevExpressAppConfigDocument.WritePropertyValue(string settingKey, string value)
		{
			throw new NotImplementedException();
		}
		bool IDevExpressAppConfigDocument.IsEmpty { get { return true; } }
		string IDevExpressAppConfigDocument.ToString()
		{
			throw new NotImplementedException();
		}
		void IDevExpressAppConfigDocument.WriteCustomPalettesValue(IEnumerable<CustomPaletteItem> palettes)
		{
			throw new NotImplementedException();
		}
		IEnumerable<CustomPaletteItem> IDevExpressAppConfigDocument.ReadCustomPalettesValue()
		{
			throw new NotImplementedException();
		}
	}
}
