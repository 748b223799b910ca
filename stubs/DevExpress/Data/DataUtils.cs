// Stand-in for DevExpress data helpers (DevExpress.Data.Browsing, .Internal, .Utils, .Utils.Registry, .Entity, .Mask,
// .ExpressionEditor and DevExpress.Xpo's sort property): property browsing of data sources, type and assembly
// resolution, safe registry/process access, connection strings, the mask-manager registry and calculated columns.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace DevExpress.Data.Browsing
{
    // The item properties of a data source: a type's properties, a typed list's, or a list's items'.
    public class DataBrowserHelperBase
    {
        readonly bool browsableOnly;

        public DataBrowserHelperBase(bool browsableOnly)
        {
            this.browsableOnly = browsableOnly;
        }

        public PropertyDescriptorCollection GetListItemProperties(object dataSource)
        {
            PropertyDescriptorCollection properties = GetItemProperties(dataSource);
            if (!browsableOnly) return properties;
            return new PropertyDescriptorCollection(properties.Cast<PropertyDescriptor>().Where(p => p.IsBrowsable).ToArray());
        }

        // The item properties of a data source: none for null, a type's items' (below), a list's through the framework.
        internal static PropertyDescriptorCollection GetItemProperties(object dataSource)
        {
            if (dataSource == null) return PropertyDescriptorCollection.Empty;
            var type = dataSource as Type;
            return type != null ? GetTypeItemProperties(type) : ListBindingHelper.GetListItemProperties(dataSource);
        }

        // The properties of a type's items (an array's or typed list's element type, else the type itself), as the
        // framework's ListBindingHelper gives them for a Type (Mono's takes the Type for an object and lists its members).
        internal static PropertyDescriptorCollection GetTypeItemProperties(Type type)
        {
            if (type.IsArray) return TypeDescriptor.GetProperties(type.GetElementType());
            var indexer = typeof(IList).IsAssignableFrom(type) ? type.GetProperty("Item", new[] { typeof(int) }) : null;
            return TypeDescriptor.GetProperties(indexer != null && indexer.PropertyType != typeof(object) ? indexer.PropertyType : type);
        }
    }

    // The properties at a data member path ("Orders.Lines") of a data source.
    public class DataContextBase : IDisposable
    {
        public PropertyDescriptorCollection GetItemProperties(object dataSource, string dataMember)
        {
            PropertyDescriptorCollection properties = DataBrowserHelperBase.GetItemProperties(dataSource);
            if (string.IsNullOrEmpty(dataMember)) return properties;
            foreach (string member in dataMember.Split('.'))
            {
                PropertyDescriptor property = properties.Find(member, false);
                if (property == null) return PropertyDescriptorCollection.Empty;
                properties = DataBrowserHelperBase.GetTypeItemProperties(property.PropertyType);
            }
            return properties;
        }

        public void Dispose()
        {
        }
    }
}

namespace DevExpress.Data.Browsing.Design
{
    // The properties of a data source as the designer's pickers list them.
    public class DataBrowserHelper : DevExpress.Data.Browsing.DataBrowserHelperBase
    {
        public DataBrowserHelper(bool browsableOnly) : base(browsableOnly) { }
    }
}

namespace DevExpress.Data.Internal
{
    // Assemblies the design-time code may reach by reflection only.
    public enum DXDependencies { NewtonsoftJson }

    // Types and assemblies by name, without throwing unless asked to.
    public static class SafeTypeResolver
    {
        static string GetAssemblyName(DXDependencies dependency)
        {
            switch (dependency)
            {
                case DXDependencies.NewtonsoftJson: return "Newtonsoft.Json";
                default: throw new ArgumentOutOfRangeException("dependency");
            }
        }

        public static Assembly GetOrLoadAssembly(string assemblyName, bool throwOnError)
        {
            var name = new AssemblyName(assemblyName);
            var loaded = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => string.Equals(a.GetName().Name, name.Name, StringComparison.OrdinalIgnoreCase));
            if (loaded != null) return loaded;
            try
            {
                return Assembly.Load(name.Version != null ? assemblyName : name.Name);
            }
            catch (Exception e)
            {
                if (throwOnError || ProjectUtilities.IsCriticalException(e)) throw;
                return null;
            }
        }

        public static Assembly GetOrLoadAssemblyFrom(string path, bool throwOnError)
        {
            try
            {
                string fullPath = Path.GetFullPath(path);
                var loaded = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => !a.IsDynamic && string.Equals(GetLocation(a), fullPath, StringComparison.OrdinalIgnoreCase));
                return loaded ?? Assembly.LoadFrom(fullPath);
            }
            catch (Exception e)
            {
                if (throwOnError || ProjectUtilities.IsCriticalException(e)) throw;
                return null;
            }
        }

        static string GetLocation(Assembly assembly)
        {
            try { return assembly.Location; }
            catch (NotSupportedException) { return null; }
        }

        public static Type GetKnownType(Assembly assembly, string typeName)
        {
            return assembly != null ? assembly.GetType(typeName, false) : null;
        }

        public static Type GetKnownType(DXDependencies dependency, string typeName, bool throwOnError = false)
        {
            var type = GetKnownType(GetOrLoadAssembly(GetAssemblyName(dependency), throwOnError), typeName);
            if (type == null && throwOnError) throw new TypeLoadException(typeName);
            return type;
        }

        // A type by (assembly-)qualified name, or by full name among the loaded assemblies.
        public static Type GetKnownUserType(string typeName, bool throwOnError)
        {
            if (string.IsNullOrEmpty(typeName))
            {
                if (throwOnError) throw new ArgumentNullException("typeName");
                return null;
            }
            Type type = null;
            try { type = Type.GetType(typeName, false); }
            catch (Exception e) { if (ProjectUtilities.IsCriticalException(e)) throw; }
            if (type == null)
            {
                string fullName = typeName.Split(',')[0].Trim();
                foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
                {
                    type = assembly.GetType(fullName, false);
                    if (type != null) break;
                }
            }
            if (type == null && throwOnError) throw new TypeLoadException(typeName);
            return type;
        }
    }

    // Types for a type converter: through the designer's resolution service, the root component's namespace and
    // assembly, or the project's types.
    public static class TypesHelper
    {
        static IComponent GetRootComponent(ITypeDescriptorContext context)
        {
            var host = context.GetService<IDesignerHost>();
            return host != null ? host.RootComponent : null;
        }

        public static Type GetTypeFromResolutionService(ITypeDescriptorContext context, string typeName)
        {
            var service = context.GetService<ITypeResolutionService>();
            return service != null ? service.GetType(typeName, false) : null;
        }

        public static Type GetTypeFromRootNamespace(ITypeDescriptorContext context, string typeName)
        {
            var root = GetRootComponent(context);
            if (root == null || string.IsNullOrEmpty(root.GetType().Namespace)) return null;
            string fullName = root.GetType().Namespace + "." + typeName;
            return GetTypeFromResolutionService(context, fullName) ?? root.GetType().Assembly.GetType(fullName, false);
        }

        public static Type GetTypeFromRootAssembly(ITypeDescriptorContext context, string typeName)
        {
            var root = GetRootComponent(context);
            return root != null ? root.GetType().Assembly.GetType(typeName, false) : null;
        }

        public static Type GetTypeFromSolutionAssembly(ITypeDescriptorContext context, string typeName)
        {
            return GetTypesFromSolution(context).FirstOrDefault(t => t.FullName == typeName || t.AssemblyQualifiedName == typeName);
        }

        public static IEnumerable<Type> GetTypesFromSolution(ITypeDescriptorContext context)
        {
            var discovery = context.GetService<ITypeDiscoveryService>();
            if (discovery == null) return Enumerable.Empty<Type>();
            return discovery.GetTypes(typeof(object), true).Cast<Type>().Where(t => t != null).ToArray();
        }
    }

    public static class ProjectUtilities
    {
        // Exceptions that no design-time code should swallow.
        public static bool IsCriticalException(Exception e)
        {
            return e is OutOfMemoryException || e is StackOverflowException || e is AccessViolationException
                || e is System.Threading.ThreadAbortException || e is AppDomainUnloadedException;
        }
    }
}

namespace DevExpress.Data.Utils
{
    // The IDE's command target (IOleCommandTarget) as the design-time tool windows implement it.
    public interface ICommandTargetOleInterop
    {
        int Exec(ref Guid pguidCmdGroup, int nCmdID, int nCmdexecopt, IntPtr pvaIn, IntPtr pvaOut);
        int QueryStatus(ref Guid pguidCmdGroup, int cCmds, object prgCmds, IntPtr pCmdText);
    }

    // A tool (menu, tool window) the IDE shows and hides.
    public interface IToolItem : IDisposable
    {
        Guid Kind { get; }
        void InitTool();
        void UpdateView();
        void Hide();
        void Close();
        void ShowNoActivate();
        void ShowActivate();
    }

    // Resolves |DataDirectory| in connection paths.
    public interface IDataDirectoryPatchingService
    {
        string PatchPath(string path);
    }

    public static class SafeProcess
    {
        // Opens a web address or an existing file with the shell; anything else, or a failure to start, is ignored.
        public static bool Start(string fileNameOrUrl)
        {
            if (string.IsNullOrEmpty(fileNameOrUrl)) return false;
            Uri uri;
            bool isWeb = Uri.TryCreate(fileNameOrUrl, UriKind.Absolute, out uri) && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps || uri.Scheme == Uri.UriSchemeMailto);
            if (!isWeb && !File.Exists(fileNameOrUrl)) return false;
            try
            {
                using (Process.Start(new ProcessStartInfo(fileNameOrUrl) { UseShellExecute = true })) { }
                return true;
            }
            catch (System.ComponentModel.Win32Exception) { return false; }
            catch (InvalidOperationException) { return false; }
        }
    }

    public static class ArrayHelper
    {
        public static bool StartsWith<T>(T[] array, T[] prefix)
        {
            if (array == null || prefix == null || prefix.Length > array.Length) return false;
            for (int i = 0; i < prefix.Length; i++)
                if (!EqualityComparer<T>.Default.Equals(array[i], prefix[i])) return false;
            return true;
        }
    }
}

namespace DevExpress.Data.Utils.Registry
{
    // Registry values read without throwing: a missing key or value, a value of another type or no registry at all
    // gives the default.
    public static class SafeRegistry
    {
        public enum Hive { LocalMachine, CurrentUser }

        public static T GetValue<T>(Hive hive, string keyPath, string valueName, T defaultValue)
        {
            try
            {
                var root = hive == Hive.LocalMachine ? Microsoft.Win32.Registry.LocalMachine : Microsoft.Win32.Registry.CurrentUser;
                using (var key = root.OpenSubKey(keyPath))
                {
                    object value = key != null ? key.GetValue(valueName) : null;
                    if (value == null) return defaultValue;
                    if (value is T) return (T)value;
                    if (typeof(T).IsEnum) return (T)Enum.Parse(typeof(T), Convert.ToString(value), true);
                    return (T)Convert.ChangeType(value, typeof(T), System.Globalization.CultureInfo.InvariantCulture);
                }
            }
            catch (Exception e)
            {
                if (DevExpress.Data.Internal.ProjectUtilities.IsCriticalException(e)) throw;
                return defaultValue;
            }
        }
    }

    public static class DXSystemSettings
    {
        // NuGet's global packages folder: NUGET_PACKAGES, else .nuget/packages in the user's profile.
        public static string GetNuGetPackagesDirectory()
        {
            string folder = Environment.GetEnvironmentVariable("NUGET_PACKAGES");
            if (!string.IsNullOrEmpty(folder)) return folder;
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".nuget", "packages");
        }
    }
}

namespace DevExpress.Data.Entity
{
    public interface IConnectionStringInfo
    {
        string Name { get; }
        string RunTimeConnectionString { get; }
        string ProviderName { get; }
    }

    public class ConnectionStringInfo : IConnectionStringInfo
    {
        public string Name { get; set; }
        public string RunTimeConnectionString { get; set; }
        public string ProviderName { get; set; }
        public override string ToString() { return Name; }
    }

    // The connection strings of a project's configuration.
    public interface IConnectionStringsProvider
    {
        IConnectionStringInfo[] GetConnections();
        IConnectionStringInfo GetConnectionStringInfo(string connectionStringName);
        string GetConnectionString(string connectionStringName);
    }

    // Where that configuration lives.
    public interface IConnectionConfigProvider
    {
        string GetConnectionConfigPath();
    }
}

namespace DevExpress.Data.Mask
{
    // Base of the mask managers (the logic behind an editor's mask), and the registry of the manager types the
    // designer offers: the registered types' constructors, each with a short and a full-signature name.
    public abstract class MaskManager
    {
        static readonly HashSet<Type> registeredTypes = new HashSet<Type>();

        public sealed class TypeInfo
        {
            public TypeInfo(Type type, ConstructorInfo constructor, bool hasFullSignature)
            {
                Type = type;
                Constructor = constructor;
                HasFullSignature = hasFullSignature;
            }
            public Type Type { get; private set; }
            public ConstructorInfo Constructor { get; private set; }
            public bool HasFullSignature { get; private set; }
            public override string ToString()
            {
                if (!HasFullSignature) return Type.FullName;
                return Type.FullName + "(" + string.Join(", ", Constructor.GetParameters().Select(p => p.ParameterType.Name)) + ")";
            }
        }

        public static object GetRegisteredTypes()
        {
            return registeredTypes;
        }

        public static IEnumerable<TypeInfo> RegisteredTypeInfos(Type type)
        {
            if (type == null || type.IsAbstract || !typeof(MaskManager).IsAssignableFrom(type)) yield break;
            var constructors = type.GetConstructors();
            foreach (var constructor in constructors)
                yield return new TypeInfo(type, constructor, constructors.Length > 1);
        }

        public static IEnumerable<TypeInfo> GetRegisteredTypeInfos()
        {
            return registeredTypes.ToArray().SelectMany(RegisteredTypeInfos);
        }

        // Whether a manager of type fits where a manager of defaultManagerType is expected (any type fits null).
        public static bool IsCompatible(Type type, Type defaultManagerType)
        {
            return type != null && (defaultManagerType == null || defaultManagerType.IsAssignableFrom(type));
        }
    }
}

namespace DevExpress.Data
{
    // A column whose values an expression computes from the other columns.
    public class CalculatedColumn
    {
        public CalculatedColumn()
        {
            Name = string.Empty;
            DisplayName = string.Empty;
            Expression = string.Empty;
            FieldType = typeof(object);
        }
        [DefaultValue("")]
        public string Name { get; set; }
        [DefaultValue("")]
        public string DisplayName { get; set; }
        [DefaultValue(""), Editor("DevExpress.Utils.Design.CalculatedColumnExpressionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string Expression { get; set; }
        public Type FieldType { get; set; }
        [Browsable(false)]
        public CalculatedColumnCollection Collection { get; internal set; }
        public override string ToString() { return string.IsNullOrEmpty(DisplayName) ? Name : DisplayName; }
    }

    [Editor("DevExpress.Utils.Design.CalculatedColumnCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
    public class CalculatedColumnCollection : Collection<CalculatedColumn>
    {
        public CalculatedColumnCollection(ComparativeSource source) { Source = source; }
        // The source whose rows the columns are calculated on.
        public ComparativeSource Source { get; }

        // Makes the column one of this collection's: it sees its siblings' names (before or without being added).
        public void UpdateColumn(CalculatedColumn column)
        {
            column.Collection = this;
        }

        protected override void InsertItem(int index, CalculatedColumn item)
        {
            UpdateColumn(item);
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, CalculatedColumn item)
        {
            UpdateColumn(item);
            base.SetItem(index, item);
        }
    }
}

namespace DevExpress.Data.ExpressionEditor
{
    // What an expression editor offers: the fields an expression may use, and the expression being edited.
    public abstract class ExpressionEditorLogic
    {
        protected ExpressionEditorLogic(object editor, object contextInstance)
        {
            Editor = editor;
            ContextInstance = contextInstance;
        }
        public object Editor { get; private set; }
        public object ContextInstance { get; private set; }
        public abstract string Expression { get; set; }
        public abstract IEnumerable<string> GetFieldNames();
    }

    // A calculated column's expression; its fields are those of its source's data source (a typed list's own) and the
    // other columns of its collection.
    public class CalculatedColumnExpressionEditorLogic : ExpressionEditorLogic
    {
        readonly CalculatedColumn column;
        public CalculatedColumnExpressionEditorLogic(object editor, CalculatedColumn column) : base(editor, column)
        {
            this.column = column;
        }
        public override string Expression
        {
            get { return column != null ? column.Expression : string.Empty; }
            set { if (column != null) column.Expression = value; }
        }
        public override IEnumerable<string> GetFieldNames()
        {
            if (column == null || column.Collection == null) return Enumerable.Empty<string>();
            object data = column.Collection.Source?.DataSource;
            var fields = (data as ITypedList)?.GetItemProperties(null) ?? ListBindingHelper.GetListItemProperties(data);
            return fields.Cast<PropertyDescriptor>().Select(p => p.Name).Concat(column.Collection.Where(c => c != column).Select(c => c.Name)).ToArray();
        }
    }
}

namespace DevExpress.Xpo.DB
{
    public enum SortingDirection { Ascending, Descending }
}

namespace DevExpress.Xpo
{
    // Sorting of an XPO collection by a property (its criteria) in a direction.
    public class SortProperty
    {
        public SortProperty() { }
        public SortProperty(string propertyName, DevExpress.Xpo.DB.SortingDirection direction)
        {
            PropertyName = propertyName;
            Property = "[" + propertyName + "]";
            Direction = direction;
        }
        public string PropertyName { get; set; }
        public string Property { get; set; }
        public DevExpress.Xpo.DB.SortingDirection Direction { get; set; }
    }
}
