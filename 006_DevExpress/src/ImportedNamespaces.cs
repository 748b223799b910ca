// The namespaces below are imported by 006's files (a using directive each) but hold none of the
// types these files use: in the full design-time assembly they held other designers, which are not
// in this repository. Each is declared here so that the directives name a namespace that exists.
namespace DevExpress.Utils.Design.Images { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.Drawing { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.Serialization { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.Behavior { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.DataAccess { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.ImageTypeEditors.Quick { static class ImportedNamespace { } }
namespace DevExpress.Utils.Design.ImageTypeEditors.Presentation { static class ImportedNamespace { } }
namespace DevExpress.Utils.DesignUtils { static class ImportedNamespace { } }
namespace DevExpress.Utils.Layout.Designer { static class ImportedNamespace { } }
namespace DevExpress.Utils.Behaviors.DesignTime { static class ImportedNamespace { } }
namespace DevExpress.XtraBars.Designer { static class ImportedNamespace { } }
namespace DevExpress.XtraEditors.Mask.Design { static class ImportedNamespace { } }
namespace XtraToolbox.TemplateGallery { static class ImportedNamespace { } }
