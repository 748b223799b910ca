/*
 * Opens the single compiled .resources stream embedded in an assembly and returns a ResourceReader
 * over it.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Resources;

namespace DevExpress.Utils.Design {
    static class AssemblyResourceHelper
    {
        public static ResourceReader GetResourceReader(Assembly assembly) {
            string[] ns = Array.FindAll(assembly.GetManifestResourceNames(), x => x.EndsWith(".resources"));
            // Zero or several matching names both throw, so the assembly must embed exactly one
            // .resources file; disposing the returned reader also closes the stream.
            if(ns.Length != 1) throw new Exception("assembly");
            Stream s = assembly.GetManifestResourceStream(ns.First());
            return new ResourceReader(s);
        }
    }
}
