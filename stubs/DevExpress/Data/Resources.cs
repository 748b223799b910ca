// Stand-in for DevExpress (design-time resource services): the ResX resource service and the project resource helper
// contracts that the designer host (DevExpress.VisualStudioInterop) and 006's ResourceProjectHelper meet through.
using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.Resources;

namespace DevExpress.Data.Internal
{
    public interface IIResXResourceService
    {
        IResourceReader GetResXResourceReader(string resXFullName, bool useResXDataNodes);
        IResourceWriter GetResXResourceWriter(string resXFullName);
        object GetResXResourceValue(string resXFullName, string name);
    }
}

namespace DevExpress.Utils.Internal.Resources
{
    public interface IResourceProjectHelper
    {
        CodeDomProvider CodeProvider { get; }
        string MakeValidIdentifier(string name);
    }

    public interface IGlobalObjectDescriptionAttribute
    {
        IDictionary CustomData { get; }
    }
}
