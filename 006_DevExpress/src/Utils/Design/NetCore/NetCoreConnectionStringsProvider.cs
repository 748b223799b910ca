/*
 * Reads and adds database connection strings in the appsettings JSON files of the active Visual
 * Studio project. NetCoreConnectionStringsProvider finds the project through the service provider
 * and reads appsettings.json plus an environment-specific file, appsettings.<environment>.json.
 * The environment name comes from the active debug profile in the project's .user file, looked up
 * in Properties/launchSettings.json. AppsettingsJsonModifier parses and rewrites the JSON token by
 * token through small wrappers that bind Newtonsoft.Json's reader and writer by reflection, so
 * that library is used without being referenced directly. Adding a string reads the whole file,
 * rebuilds it with the new entry, checks the file may be edited, and writes it back.
 */
using DevExpress.Data.Entity;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.Helpers;
using System.Text;
using DevExpress.Data.Internal;
using System.Reflection;
using DevExpress.Utils.Design.NetCore;
using DevExpress.Data.Utils;
using System.Xml.Linq;
using DevExpress.Utils;
using DevExpress.VisualStudioInterop.Base.VSIntegrationHost;

namespace DevExpress.Utils.Design.NetCore {
    public class NetCoreConnectionStringsProvider : IConnectionStringsProvider, IConnectionConfigProvider
    {
        System.IServiceProvider serviceProvider;
        public NetCoreConnectionStringsProvider(System.IServiceProvider serviceProvider)
        {
            this.serviceProvider = serviceProvider;
        }
        public string GetConnectionString(string connectionStringName)
        {
            // GetConnectionStringInfo throws InvalidOperationException for an unknown name rather
            // than returning null.
            IConnectionStringInfo connectionStringInfo = GetConnectionStringInfo(connectionStringName);
            if (connectionStringInfo != null)
                return connectionStringInfo.RunTimeConnectionString;
            return null;
        }
        public IConnectionStringInfo GetConnectionStringInfo(string connectionStringName)
        {
            // Takes the first exact, case-sensitive name match; base-file entries precede
            // environment-file entries, so a name defined in both resolves to the appsettings.json
            // value.
            var info = GetConnections().Where(c => c.Name == connectionStringName).FirstOrDefault();
            if(info == null)
                throw new InvalidOperationException(string.Format("Can't find connection {0} in appsettings.json file", connectionStringName));
            return info;
        }
        public IConnectionStringInfo[] GetConnections()
        {
            return GetConfigFileConnections();
        }
        public IConnectionStringInfo[] GetConfigFileConnections()
        {
            // Without a service provider the project cannot be found, so no connections are
            // reported.
            if (serviceProvider == null)
            {
                return new IConnectionStringInfo[0];
            }
            // A missing file gives null data, and GetConnectonStrings yields nothing for null, so
            // each absent file just contributes no entries.
            var data = GetConfigData();
            var appSettings = new AppsettingsJsonModifier().GetConnectonStrings(data).
                Select(p => new ConnectionStringInfo() { Name = p.Key, RunTimeConnectionString = p.Value }).ToArray();
            var nestedAppSettings = new AppsettingsJsonModifier().GetConnectonStrings(GetNestedConfigData()).
                Select(p => new ConnectionStringInfo() { Name = p.Key, RunTimeConnectionString = p.Value }).ToArray();
            return appSettings.Concat(nestedAppSettings).ToArray();
        }
        public void AddConnectionString(string connectionName, string connectionString)
        {
            AddConnectionString(connectionName, connectionString, false);
        }
        public void AddConnectionString(string connectionName, string connectionString, bool replaceIfExists)
        {
            IProject prj = ProjectHelper.GetActiveProject(serviceProvider);
            if(prj == null)
                throw new InvalidOperationException(string.Format("Can't find connection {0} in appsettings.json file", connectionName));
            // Looks for appsettings.json among the project's top-level items, ignoring case; if
            // absent, creates it and adds it to the project.
            IProjectItem settingsItem = GetSettingsItem(prj);
            if (settingsItem == null)
                settingsItem = CreateSettingsItem(prj);
            if (settingsItem == null)
                throw new InvalidOperationException("Can't create appsettings.json file");
            var path = GetItemPath(settingsItem);
            // The modifier returns null only for null input; if parsing fails it hands back the
            // input bytes, so the file is written with its old content.
            var data = new AppsettingsJsonModifier().AddConnectonString(File.ReadAllBytes(path), connectionName, connectionString, replaceIfExists);
            if(data != null)
            {                
                // Edit permission is checked only after the new content is built, and before
                // anything touches the disk.
                QueryFileEdit(path);
                File.WriteAllBytes(path, data);
            }
        }

        private void QueryFileEdit(string path)
        {
            var service = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IVsQueryEditQuerySaveService>(serviceProvider);
            // Throws IOException when the query-edit service refuses the edit, so the caller's
            // write never happens.
            if (!service.CanEditFiles(new string[] { path }))
            {
                throw new System.IO.IOException(String.Format("Changes at '{0}' are not allowed", path));
            }
        }

        /// <summary>
        /// Returns null when there is no active project or the project has no item with this name;
        /// otherwise the whole file as raw bytes, encoding left to the parser.
        /// </summary>
        byte[] GetConfigData(string settingFileName = "appsettings.json")
        {
            var appSettingsPath = GetConnectionConfigPath(settingFileName);
            if (appSettingsPath == null)
                return null;
            return File.ReadAllBytes(appSettingsPath);
        }
        byte[] GetNestedConfigData()
        {
            return GetConfigData("appsettings." + GetNestedConfigurationName() + ".json");
        }
        /// <summary>
        /// Uses "Development" when no debug profile is active or the profile sets no environment.
        /// Example: active profile "Web" whose launch settings set ASPNETCORE_ENVIRONMENT to
        /// "Staging" gives the file appsettings.Staging.json.
        /// </summary>
        string GetNestedConfigurationName()
        {            
            IProject prj = ProjectHelper.GetActiveProject(serviceProvider);
            string activeProfile = GetActiveProfile(prj);
            if (string.IsNullOrEmpty(activeProfile))
                return "Development";
            string ret = GetActiveConfiguration(prj, activeProfile);
            return ret ?? "Development";
        }
        /// <summary>
        /// Reads &lt;project file&gt;.user as XML and returns the ActiveDebugProfile value from the
        /// first PropertyGroup that has one. Elements are matched by local name, so the MSBuild
        /// namespace does not matter. A missing file, bad XML or any other failure gives null.
        /// </summary>
        static string GetActiveProfile(IProject project)
        {
            try
            {
                string value = null;
                var prj = project.FileName + ".user";
                if (!File.Exists(prj))
                    return null;
                using (Stream stream = new FileStream(prj, FileMode.Open, FileAccess.Read))
                {
                    XDocument document = SafeXml.CreateXDocument(stream, null);
                    var prjEnt = document.Elements().FirstOrDefault(p => p.Name.LocalName == "Project");
                    if (prjEnt != null)
                    {
                        foreach (var item in prjEnt.Elements().Where(e => e.Name.LocalName == "PropertyGroup"))
                        {
                            var el = item.Elements().FirstOrDefault(e => e.Name.LocalName == "ActiveDebugProfile");
                            if (el != null)
                            {
                                value = el.Value;
                                break;
                            }
                        }
                    }
                }
                return value;
            } catch { return null; }
        }
        /// <summary>
        /// Newtonsoft.Json is reached only by reflection: a non-generic DeserializeObject(string)
        /// parses the launch settings, and SelectToken on the result picks the profile's
        /// ASPNETCORE_ENVIRONMENT. A missing Properties folder, file, type or token, or a
        /// non-string value, ends in null, either through the null-conditional calls or the catch.
        /// </summary>
        static string GetActiveConfiguration(IProject project, string activeProfile)
        {
            try
            {
                IProjectItem launchSettigsItem = GetProjectPropertyItem(project);
                var path = GetItemPath(launchSettigsItem);
                var json = File.ReadAllText(path);
                Type jsonConvertType = SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.JsonConvert", false);
                MethodInfo method = jsonConvertType?.GetMethods(BindingFlags.Static | BindingFlags.Public).First(m => !m.IsGenericMethod && m.Name == "DeserializeObject" && m.GetParameters().Length == 1);
                object jObject = method?.Invoke(null, new string[] { json });
                MethodInfo selectTokenMethod = SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.Linq.JObject")?.GetMethod("SelectToken", new Type[] { typeof(string) });
                // The profile name is quoted in bracket notation so names with spaces or dots
                // still address a single property.
                object jValue = selectTokenMethod?.Invoke(jObject, new string[] { $"$.profiles.['{activeProfile}'].environmentVariables.ASPNETCORE_ENVIRONMENT" });
                var jValueType = SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.Linq.JValue");
                return jValueType?.GetProperty("Value")?.GetValue(jValue) as string;
            } catch { return null; }
        }
   
        /// <summary>
        /// Matches only top-level project items, comparing names case-insensitively.
        /// </summary>
        static IProjectItem GetSettingsItem(IProject project, string settingFileName = "appsettings.json")
        {
            return project.ProjectItems.OfType<IProjectItem>().FirstOrDefault(item => string.Equals(item.Name, settingFileName, StringComparison.InvariantCultureIgnoreCase));
        }

        static IProjectItem GetProjectPropertyItem(IProject project, string propertyName = "launchSettings.json")
        {
            var properties = GetSettingsItem(project, "Properties");
            // Unlike the top-level lookup, this file-name match is case-sensitive.
            return properties.ProjectItems.OfType<IProjectItem>().FirstOrDefault(item => item.Name == propertyName);
        }
        static string GetItemPath(IProjectItem settingsItem)
        {
            return (string)ProjectHelper.GetPropertyValue(settingsItem.Properties, "FullPath");
        }
        /// <summary>
        /// Writes a UTF-8 byte order mark and an empty JSON object only when no file exists on
        /// disk, so an existing unlisted file keeps its content and is just added to the project.
        /// </summary>
        static IProjectItem CreateSettingsItem(IProject project)
        {
            var projectPath = Path.GetDirectoryName(project.FileName);
            var path = Path.Combine(projectPath, "appsettings.json");
            if (!File.Exists(path))
                File.WriteAllBytes(path, Encoding.UTF8.GetPreamble().Concat(Encoding.UTF8.GetBytes("{\n}")).ToArray());
            var settings = project.ProjectItems.AddFromFile(path);
            // Sets CopyToOutputDirectory only if the new project item exposes that property.
            var prop = settings.Properties.Item("CopyToOutputDirectory");
            if(prop != null)
                prop.Value = (uint)1;
            return settings;
        }
        public string GetConnectionConfigPath() { return GetConnectionConfigPath("appsettings.json"); }
        public string GetConnectionConfigPath(string settingFileName = "appsettings.json")
        {
            IProject prj = ProjectHelper.GetActiveProject(serviceProvider);
            if (prj == null)
                return null;
            IProjectItem settingsItem = GetSettingsItem(prj, settingFileName);
            if (settingsItem == null)
                return null;
            return GetItemPath(settingsItem);
        }
    }

    /// <summary>
    /// Works as a streaming rewriter: every token is read and written back with indentation, and
    /// the new entry is injected at the right place, so property order and comments survive while
    /// whitespace is normalized.
    /// </summary>
    public class AppsettingsJsonModifier
    {
        /// <summary>
        /// Section name, matched case-insensitively against property names.
        /// </summary>
        const string connectionStrings = "connectionStrings";
        /// <summary>
        /// Numeric values mirror the same-named members of Newtonsoft.Json's JsonToken, since token
        /// types cross the reflection boundary as numbers; only the members this class checks or
        /// writes are declared.
        /// </summary>
        public enum JsonToken
        {
            None,
            StartObject,

            PropertyName = 4,
            Comment = 5,
            String = 9,
            EndObject = 13,
        }
        /// <summary>
        /// Values mirror Newtonsoft.Json's Formatting enum for the same reason.
        /// </summary>
        enum Formatting
        {
            None = 0,
            Indented = 1
        }
        /// <summary>
        /// Lazy iterator: the bytes are decoded and parsed only when the result is enumerated, and
        /// only the first connectionStrings section at any depth is read.
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> GetConnectonStrings(byte[] data)
        {
            if (data == null)
                yield break;
            string json;
            using (var reader = new StreamReader(new MemoryStream(data)))
                json = reader.ReadToEnd();
            string connectionStringName = null;
            // State 0 seeks the section name, 1 expects its opening brace, 2 expects an entry name
            // or the end, 3 expects the entry's string value. Example:
            // {"ConnectionStrings":{"Db":"Server=."}} moves 0, 1, 2, 3, 2 and yields ("Db",
            // "Server=.").
            int state = 0;
            var jsonReader = new JsonTextReader(new StringReader(json));
            while (ReadSafe(jsonReader))
            {
                if (state == 0 && IsConnectionStringsStart(jsonReader))
                    state = 1;
                else if (state == 1 && jsonReader.TokenType == JsonToken.StartObject)
                    state = 2;
                else if (state == 2 && jsonReader.TokenType == JsonToken.PropertyName)
                {
                    state = 3;
                    connectionStringName = (string)jsonReader.Value;
                }
                else if (state == 3 && jsonReader.TokenType == JsonToken.String)
                {
                    state = 2;
                    yield return new KeyValuePair<string, string>(connectionStringName, (string)jsonReader.Value);
                }
                else if (state == 1 || state == 2)
                {
                    // Any token other than a comment in states 1 or 2, such as the section's
                    // closing brace or a non-object value, ends the enumeration.
                    if (jsonReader.TokenType != JsonToken.Comment)
                        yield break;
                }
            }
        }

        /// <summary>
        /// Turns a parse exception into end of input, so malformed JSON yields whatever entries
        /// were read before the error.
        /// </summary>
        static bool ReadSafe(JsonTextReader reader)
        {
            try
            {
                return reader.Read();
            }
            catch
            {
                return false;
            }
        }
        public byte[] AddConnectonString(byte[] data, string name, string value)
        {
            return AddConnectonString(data, name, value, false);
        }
        /// <summary>
        /// Returns null for null input and otherwise never throws: any exception during parsing or
        /// writing is swallowed and the input bytes come back.
        /// </summary>
        public byte[] AddConnectonString(byte[] data, string name, string value, bool replaceIfExists)
        {
            if (data == null)
                return null;
            try
            {
                string json;
                Encoding encoding = null;
                bool needsPreamble = false;
                // StreamReader detects the encoding from a byte order mark; the mark is written
                // back only if the input began with it.
                using (var reader = new StreamReader(new MemoryStream(data)))
                {
                    json = reader.ReadToEnd();
                    encoding = reader.CurrentEncoding;
                    needsPreamble = ArrayHelper.StartsWith(data, encoding.GetPreamble());
                }
                var jsonReader = new JsonTextReader(new StringReader(json));
                var sw = new StringWriter();
                var jsonWriter = new JsonTextWriter(sw)
                {
                    Formatting = Formatting.Indented
                };
                bool isConnectionStringsStart = false;
                bool isConnectionStringsWrited = false;
                int line = 0;
                bool wasComment = false;
                var overrideNextValue = false;
                while (jsonReader.Read())
                {
                    if (jsonReader.TokenType == JsonToken.EndObject)
                    {
                        // Depth 1 on an end-object token means the top-level connectionStrings
                        // object is closing. The entry is written before the brace itself is
                        // copied below, so it lands as the section's last property.
                        if(isConnectionStringsStart && jsonReader.Depth == 1)
                        {
                            isConnectionStringsStart = false;
                            if(!isConnectionStringsWrited)
                            {
                                isConnectionStringsWrited = true;
                                WriteConnetionString(jsonWriter, name, value);
                            }
                        } else if (!isConnectionStringsWrited && jsonReader.Depth == 0)
                        {
                            jsonWriter.WriteToken(JsonToken.PropertyName, connectionStrings);
                            jsonWriter.WriteToken(JsonToken.StartObject);
                            WriteConnetionString(jsonWriter, name, value);
                            jsonWriter.WriteToken(JsonToken.EndObject);
                        }
                    } else if (IsConnectionStringsStart(jsonReader))
                    {
                        isConnectionStringsStart = true;
                    } else
                        if (replaceIfExists && !isConnectionStringsWrited && jsonReader.TokenType == JsonToken.PropertyName 
                        && jsonReader.Depth == 2 && isConnectionStringsStart && jsonReader.Value is string && 
                        ((string)jsonReader.Value).Equals(name, StringComparison.InvariantCultureIgnoreCase))
                    {
                        isConnectionStringsWrited = true;
                        overrideNextValue = true;
                    }

                    // Inserts a raw line break before a comment, or before the first token after
                    // one, when it comes from a new source line, so comments are not glued onto
                    // neighbouring tokens.
                    if (jsonReader.TokenType == JsonToken.Comment || (wasComment && jsonReader.TokenType != JsonToken.Comment))
                    {
                        if (line != jsonReader.LineNumber)
                            jsonWriter.WriteRaw(Environment.NewLine);
                    }
                    line = jsonReader.LineNumber;
                    wasComment = jsonReader.TokenType == JsonToken.Comment;
                    // Tokens without a value, such as braces, use the one-argument WriteToken;
                    // valued tokens go through GetValue so a pending replacement can take effect.
                    if(jsonReader.Value == null)
                        jsonWriter.WriteToken(jsonReader.TokenType);
                    else
                        jsonWriter.WriteToken(jsonReader.TokenType, 
                            GetValue(jsonReader, value, ref overrideNextValue));
                }
                data = encoding.GetBytes(sw.ToString());
                if(needsPreamble)
                    data = encoding.GetPreamble().Concat(data).ToArray();
            } catch  { }
            return data;
        }

        static bool IsConnectionStringsStart(JsonTextReader reader)
        {
            return reader.TokenType == JsonToken.PropertyName &&
                reader.Value is string && ((string)reader.Value).Equals(connectionStrings, StringComparison.InvariantCultureIgnoreCase);
        }
        static void WriteConnetionString(JsonTextWriter writer, string name, string value)
        {
            writer.WriteToken(JsonToken.PropertyName, name);
            writer.WriteToken(JsonToken.String, value);
        }
        /// <summary>
        /// Replaces only the first string token after a matched name and clears the flag, so later
        /// values are copied unchanged.
        /// </summary>
        object GetValue(JsonTextReader reader, string value, ref bool overrideNextValue)
        {
            if(reader.TokenType == JsonToken.String && overrideNextValue)
            {
                overrideNextValue = false;
                return value;
            }
            return reader.Value;
        }

        /// <summary>
        /// Binds Newtonsoft's JsonTextReader members at run time; each member's delegate is created
        /// on first use and cached per instance.
        /// </summary>
        class JsonTextReader: ReflectionBase
        {
            static Type ReaderType => SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.JsonTextReader");
            Func<JsonToken> getTokenType;
            Func<int> getDepth;
            Func<int> getLineNumber;
            Func<object> getValue;
            Func<bool> read;

            public JsonTextReader(StringReader stringReader) : base(ReaderType, new object[] { stringReader })
            {
            }
            public JsonToken TokenType
                => (getTokenType ?? (getTokenType = CreateDelegate<Func<JsonToken>>("get_TokenType"))).Invoke();
            public int Depth
                => (getDepth ?? (getDepth = CreateDelegate<Func<int>>("get_Depth"))).Invoke();
            public int LineNumber
                => (getLineNumber ?? (getLineNumber = CreateDelegate<Func<int>>("get_LineNumber"))).Invoke();
            public object Value
                => (getValue ?? (getValue = CreateDelegate<Func<object>>("get_Value"))).Invoke();
            public bool Read()
                => (read ?? (read = CreateDelegate<Func<bool>>("Read"))).Invoke();
        }

        /// <summary>
        /// Writer counterpart of the reader wrapper; the Newtonsoft parameter types passed to
        /// CreateDelegate pick the intended overload of WriteToken.
        /// </summary>
        class JsonTextWriter: ReflectionBase
        {
            static Type WriterType => SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.JsonTextWriter");
            static Type JsonTokenType => SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.JsonToken");
            static Type FormattingType => SafeTypeResolver.GetKnownType(DXDependencies.NewtonsoftJson, "Newtonsoft.Json.Formatting");
            Action<JsonToken> writeToken1;
            Action<JsonToken, object> writeToken2;
            Action<string> writeRaw;
            Action<Formatting> setFormatting;

            public JsonTextWriter(StringWriter stringWriter) : base(WriterType, new object[] { stringWriter })
            {
            }
            public Formatting Formatting { set => (setFormatting ?? (setFormatting = CreateDelegate<Action<Formatting>>("set_Formatting", FormattingType))).Invoke(value); }
            public void WriteToken(JsonToken tokenType)
                => (writeToken1 ?? (writeToken1 = CreateDelegate<Action<JsonToken>>("WriteToken", JsonTokenType))).Invoke(tokenType);
            public void WriteToken(JsonToken tokenType, object value)
                => (writeToken2 ?? (writeToken2 = CreateDelegate<Action<JsonToken, object>>("WriteToken", JsonTokenType, typeof(object)))).Invoke(tokenType, value);
            public void WriteRaw(string json)
                => (writeRaw ?? (writeRaw = CreateDelegate<Action<string>>("WriteRaw", typeof(string)))).Invoke(json);
        }
    }
}
