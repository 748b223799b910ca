/*
 * Reads and writes the connection strings of a project configuration file at design time.
 * GetConnectionCollection and ValidateConfigFile open the file through ConfigurationManager. When
 * that fails because a configSource file cannot be opened, they extract the file's name from the
 * exception message with a pattern built from the framework's own message text. The name is
 * resolved to a full path among the active project's items. The referenced file is then read as
 * raw XML, or written as raw XML by SaveConnectionAsXml.
 */
using System;
using System.Configuration;
using System.Reflection;
using DevExpress.Data.Utils;
using System.Resources;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using DevExpress.VisualStudioInterop.Base.Helpers;
using DevExpress.VisualStudioInterop.Base;
using System.Xml;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public class VSConnectionStringsConfigurationHelper {
        /// <summary>
        /// Takes the configuration assembly's first manifest resource name, without its extension,
        /// as the resource base, so the pattern follows the localized error message. The file-name
        /// group fills the message's placeholder, and any failure falls back to the fixed English
        /// text.
        /// </summary>
        static string noConfigSourceRegex {
            get {
                try {
                    var cfgAssembly = typeof(ConfigurationErrorsException)?.Assembly;
                    if(cfgAssembly != null) {
                        var resName = cfgAssembly.GetManifestResourceNames()?.FirstOrDefault();
                        if(!string.IsNullOrWhiteSpace(resName)) {
                            var rManager = new ResourceManager(Path.GetFileNameWithoutExtension(resName), cfgAssembly);
                            return string.Format(rManager.GetString("Config_cannot_open_config_source"), fileNameRegex);
                        }
                    }
                } catch { }

                return string.Format("Unable to open configSource file '{0}'", fileNameRegex);
            }
        }
        /// <summary>
        /// Captures word characters, dots and slashes into the group named file; for example, a
        /// message ending in file 'conn.config' yields conn.config.
        /// </summary>
        static readonly string fileNameRegex = @"(?<file>[\w\d\.\\/]+)";
        /// <summary>
        /// When the named configSource file is missing on disk, returns an empty collection. When
        /// both it and the main config file exist and a provider is given, it reads the file as
        /// XML. Otherwise the exception is rethrown.
        /// </summary>
        public static ConnectionStringSettingsCollection GetConnectionCollection(IServiceProvider serviceProvider, string configFileName) {
            try {
                return OpenConfig(configFileName).ConnectionStrings.ConnectionStrings;
            } catch(ConfigurationErrorsException ex) {

                string sourceFileName = GetConfigSourceFileName(ex.Message);
                if(sourceFileName != null && !File.Exists(GetFullPathToProjectItemByName(sourceFileName, serviceProvider))) {
                    return new ConnectionStringSettingsCollection();
                }

                if(File.Exists(configFileName) && serviceProvider != null && !string.IsNullOrWhiteSpace(sourceFileName)) {
                    return GetConnectionCollectionFromXml(serviceProvider, sourceFileName);
                }
                throw;
            }
        }
        /// <summary>
        /// Returns false only when the error names a configSource file that cannot be found. An
        /// empty file name, a successful open or any other configuration error counts as valid.
        /// </summary>
        public static bool ValidateConfigFile(IServiceProvider serviceProvider, string configFileName) {
            try {
                if(string.IsNullOrEmpty(configFileName))
                    return true;
                // Accessing the section makes it load inside the try, so its errors are caught
                // below.
                var connectionStringSettings = OpenConfig(configFileName).ConnectionStrings.ConnectionStrings;
                return true;
            } catch(ConfigurationErrorsException ex) {

                string sourceFileName = GetConfigSourceFileName(ex.Message);
                if(sourceFileName != null && !File.Exists(GetFullPathToProjectItemByName(sourceFileName, serviceProvider))) {
                    return false;
                }
                return true;
            }
        }
        /// <summary>
        /// Returns the text of the file group, or null when the message is not a configSource open
        /// failure; matching ignores case.
        /// </summary>
        public static string GetConfigSourceFileName(string exceptionMessage) {
            var match = new Regex(noConfigSourceRegex, RegexOptions.IgnoreCase).Match(exceptionMessage);
            if(match.Success) {
                return match.Groups["file"].Value;
            }
            return null;
        }
        /// <summary>
        /// Opens the given path as if it were an executable's config, with no user-level files
        /// merged in.
        /// </summary>
        public static System.Configuration.Configuration OpenConfig(string configFileName) {
            Guard.ArgumentNotNull(configFileName, nameof(configFileName));
            return ConfigurationManager
                .OpenMappedExeConfiguration(new ExeConfigurationFileMap { ExeConfigFilename = configFileName }, ConfigurationUserLevel.None);
        }

        /// <summary>
        /// Reads only the first connectionStrings element. Each child with a non-blank name and
        /// connectionString is added, and providerName may be missing. Returns an empty collection
        /// when there is no such element.
        /// </summary>
        public static ConnectionStringSettingsCollection GetConnectionCollectionFromXml(IServiceProvider serviceProvider, string configFileName) {
            var filePath = GetFullPathToProjectItemByName(configFileName, serviceProvider);
            var xDoc = SafeXml.CreateDocument(SafeXml.CreateReader(filePath), null);
            var connections = new ConnectionStringSettingsCollection();
            var connLists = xDoc.GetElementsByTagName("connectionStrings");
            if(connLists.Count == 0) {
                return connections;
            }
            foreach(XmlNode connElement in connLists.Item(0).ChildNodes) {
                var name = connElement.Attributes["name"]?.Value;
                var connectionString = connElement.Attributes["connectionString"]?.Value;
                var providerName = connElement.Attributes["providerName"]?.Value;
                if(!string.IsNullOrWhiteSpace(name) && !string.IsNullOrWhiteSpace(connectionString)) {
                    var connSettings = new ConnectionStringSettings(name, connectionString, providerName);
                    connections.Add(connSettings);
                }
            }
            return connections;
        }
        public static void SaveConnectionAsXml(string name, string configFileName, ConnectionStringSettings connectionSettings, IServiceProvider serviceProvider) {
            var filePath = GetFullPathToProjectItemByName(configFileName, serviceProvider);
            var xDoc = SafeXml.CreateDocument(SafeXml.CreateReader(filePath), null);
            var connLists = xDoc.GetElementsByTagName("connectionStrings");
            if(connLists.Count == 0) {
                return;
            }
            var newConnSettings = xDoc.CreateElement("add");
            newConnSettings.SetAttribute("name", connectionSettings.Name);
            newConnSettings.SetAttribute("connectionString", connectionSettings.ConnectionString);
            if(!string.IsNullOrWhiteSpace(connectionSettings.ProviderName)) {
                newConnSettings.SetAttribute("providerName", connectionSettings.ProviderName);
            }
            connLists.Item(0).AppendChild(newConnSettings);

            // Clears attributes such as read-only for the save, then restores the original ones.
            var attr = File.GetAttributes(filePath);
            File.SetAttributes(filePath, FileAttributes.Normal);
            xDoc.Save(filePath);
            File.SetAttributes(filePath, attr);
        }
        /// <summary>
        /// Returns the full path of the first active-project item whose file name ends with the
        /// given text. This is a suffix match, so a.config also matches data.config. The input
        /// comes back unchanged when nothing matches or when no provider or project is available.
        /// </summary>
        public static string GetFullPathToProjectItemByName(string stringToPatch, IServiceProvider serviceProvider) {
            if(string.IsNullOrEmpty(stringToPatch) || serviceProvider == null)
                return stringToPatch;
            IProject project = DevExpress.VisualStudioInterop.Base.Helpers.ProjectHelper.GetActiveProject(serviceProvider);
            if(project == null)
                return stringToPatch;
            for(int i = 1; i < project.ProjectItems.Count; i++) {
                IProjectItem projectItem = project.ProjectItems.Item(i);
                if(projectItem.GetFileName(0).EndsWith(stringToPatch))
                    return projectItem.GetFileName(0);
            }
            return stringToPatch;
        }
    }
}
