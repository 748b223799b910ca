// Stand-in for the part of Visual Studio's build that the designer's type services see: the classes the custom tool of
// a project's resource files (ResXFileCodeGenerator) generates, <root namespace>.<folders>.<file name> (a VB project's
// "My Project" folder gives My.Resources), with a static property per entry that returns its value as the file holds it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Reflection.Emit;
using System.Resources;

namespace DevExpress.VisualStudioInterop.Base {
    public sealed partial class FolderProject {
        readonly Dictionary<string, Tuple<DateTime, Type>> resourceClasses = new Dictionary<string, Tuple<DateTime, Type>>(StringComparer.OrdinalIgnoreCase);
        // The resource class of that full name, built from its .resx as the file is now; null when no resource file gives it.
        public Type GetResourceClass(string fullName) {
            foreach(var resx in ((IProjectTools)this).GetProjectResXFileNames(null)) {
                string name = RootNamespace + "." + Path.ChangeExtension(resx.Key, null).Replace("My Project", "My.Resources").Replace(" ", string.Empty).Replace('\\', '.').Replace('/', '.');
                if(!string.Equals(name, fullName, StringComparison.Ordinal)) continue;
                DateTime written = File.GetLastWriteTimeUtc(resx.Value);
                Tuple<DateTime, Type> built;
                if(!resourceClasses.TryGetValue(resx.Value, out built) || built.Item1 != written)
                    resourceClasses[resx.Value] = built = Tuple.Create(written, BuildResourceClass(name, resx.Value));
                return built.Item2;
            }
            return null;
        }
        static Type BuildResourceClass(string fullName, string resxPath) {
            var module = AssemblyBuilder.DefineDynamicAssembly(new AssemblyName(fullName + ".Resources" + Guid.NewGuid().ToString("N")), AssemblyBuilderAccess.Run).DefineDynamicModule("Resources");
            var type = module.DefineType(fullName, TypeAttributes.Public | TypeAttributes.Sealed | TypeAttributes.Abstract);
            foreach(ResXDataNode node in ReadNodes(resxPath)) {
                Type valueType = Type.GetType(node.GetValueTypeName((System.ComponentModel.Design.ITypeResolutionService)null) ?? string.Empty, false) ?? typeof(object);
                if(valueType.IsValueType) valueType = typeof(object);
                var getter = type.DefineMethod("get_" + node.Name, MethodAttributes.Public | MethodAttributes.Static | MethodAttributes.SpecialName | MethodAttributes.HideBySig, valueType, Type.EmptyTypes);
                var il = getter.GetILGenerator();
                il.Emit(OpCodes.Ldstr, resxPath);
                il.Emit(OpCodes.Ldstr, node.Name);
                il.Emit(OpCodes.Call, typeof(FolderProject).GetMethod(nameof(ReadResource)));
                if(valueType != typeof(object)) il.Emit(OpCodes.Castclass, valueType);
                il.Emit(OpCodes.Ret);
                type.DefineProperty(node.Name, PropertyAttributes.None, valueType, Type.EmptyTypes).SetGetMethod(getter);
            }
            return type.CreateType();
        }
        static IEnumerable<ResXDataNode> ReadNodes(string resxPath) {
            using(var reader = new ResXResourceReader(resxPath) { UseResXDataNodes = true, BasePath = Path.GetDirectoryName(resxPath) })
                return reader.Cast<DictionaryEntry>().Select(e => (ResXDataNode)e.Value).Where(n => IsIdentifier(n.Name)).ToList();
        }
        static bool IsIdentifier(string name) {
            return !string.IsNullOrEmpty(name) && (char.IsLetter(name[0]) || name[0] == '_') && name.All(c => char.IsLetterOrDigit(c) || c == '_');
        }
        // The value of a resource file's entry (a file it refers to is read, relative to the resource file).
        public static object ReadResource(string resxPath, string name) {
            using(var reader = new ResXResourceReader(resxPath) { BasePath = Path.GetDirectoryName(resxPath) })
                return reader.Cast<DictionaryEntry>().Where(e => (string)e.Key == name).Select(e => e.Value).FirstOrDefault();
        }
    }
}
