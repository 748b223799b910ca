/*
 * Lets Visual Studio integration code run while an AssemblyResolve handler answers loads the
 * runtime cannot satisfy. Each public method subscribes one handler, runs the callback and
 * unsubscribes in finally, so the redirect lasts only for that call, even when the callback
 * throws. Shell requests are answered with an already loaded Shell assembly of another name.
 * EnvDTE requests get a loaded copy or else the file next to the IDE executable.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using DevExpress.Data.Internal;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public static class VS2022Proxy {
        public static T ResolveShellAssemblyIfRequired<T>(Func<T> func) {
            AppDomain.CurrentDomain.AssemblyResolve += ResolveShellAssembly;
            try {
                return func();
            }
            finally { AppDomain.CurrentDomain.AssemblyResolve -= ResolveShellAssembly; }
        }
        public static void ResolveShellAssemblyIfRequired(Action action) {
            AppDomain.CurrentDomain.AssemblyResolve += ResolveShellAssembly;
            try {
                action();
            } finally { AppDomain.CurrentDomain.AssemblyResolve -= ResolveShellAssembly; }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static Assembly ResolveShellAssembly(object sender, ResolveEventArgs e) {
            // The trailing comma matches only the simple name Microsoft.VisualStudio.Shell. A
            // request for Microsoft.VisualStudio.Shell.15.0 therefore cannot match and resolve to
            // itself. The answer comes only from already loaded assemblies, because nothing is
            // read from disk here.
            if(e.Name.StartsWith("Microsoft.VisualStudio.Shell,", StringComparison.OrdinalIgnoreCase)) {
                return GetAssemblyFromAppDomain("Microsoft.VisualStudio.Shell.15.0");
            }
            if(e.Name.StartsWith("Microsoft.VisualStudio.Shell.14.0,", StringComparison.OrdinalIgnoreCase)) {
                return GetAssemblyFromAppDomain("Microsoft.VisualStudio.Shell.12.0");
            }
            // Returning null leaves the request unresolved by this handler.
            return null;
        }
        static readonly string[] VSProcessNames = { "devenv" };
        public static T ResolveEnvDteAssemblyIfRequired<T>(Func<T> func) {
            AppDomain.CurrentDomain.AssemblyResolve += ResolveEnvDteAssembly;
            try {
                return func();
            }
            finally { AppDomain.CurrentDomain.AssemblyResolve -= ResolveEnvDteAssembly; }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static Assembly ResolveEnvDteAssembly(object sender, ResolveEventArgs e) {
            // Unlike the Shell checks, this comparison is case-sensitive and uses the default
            // culture-based StartsWith.
            if(e.Name.StartsWith("EnvDTE,")) {
                Assembly asm = GetAssemblyFromAppDomain("EnvDTE");
                if(asm != null)
                    return asm;
                // With no loaded copy, the file is looked up under PublicAssemblies beside the IDE
                // executable. For example, X\devenv.exe gives X\PublicAssemblies\envdte.dll. A
                // missing file falls through to null.
                string devEnvLocation = GetDevEnvLocation();
                string devEnvPath = System.IO.Path.GetDirectoryName(devEnvLocation);
                string envDteLocation = devEnvPath + "\\PublicAssemblies\\envdte.dll";
                if(File.Exists(envDteLocation))
                    return SafeTypeResolver.GetOrLoadAssemblyFrom(envDteLocation, false);
            }
            return null;
        }
        static Assembly GetAssemblyFromAppDomain(string asmNamePartial) {
            var domainAssemblies = AppDomain.CurrentDomain.GetAssemblies();
            foreach(var domainAsm in domainAssemblies) {
                // Compares simple names only, so version, culture and key token are ignored and
                // the first loaded match wins.
                string partial = GetPartialName(domainAsm.FullName);
                if(string.Equals(partial, asmNamePartial, StringComparison.OrdinalIgnoreCase)) {
                    return domainAsm;
                }
            }
            return null;
        }
        /// <summary>
        /// For example, "EnvDTE, Culture=neutral" becomes "EnvDTE". A name without a comma is
        /// returned whole.
        /// </summary>
        static string GetPartialName(string asmName) {
            int index = asmName.IndexOf(',');
            if(index >= 0)
                return asmName.Remove(index);
            return asmName;
        }
        /// <summary>
        /// Prefers the entry assembly's location. When there is no entry assembly, it asks
        /// VSProcess for the main module file name of a process matching VSProcessNames.
        /// </summary>
        static string GetDevEnvLocation() {
            Assembly asm = Assembly.GetEntryAssembly();
            if(asm != null)
                return asm.Location;
            return VSProcess.GetCorrectProcessProperty(VSProcessNames, x => x.MainModule.FileName);
        }
    }
}
