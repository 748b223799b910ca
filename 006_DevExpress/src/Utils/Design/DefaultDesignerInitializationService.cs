/*
 * Prepares design-time skins when the designer starts. It resolves the current project and makes
 * sure that project's assembly is loaded. It then tries to load the bonus skins assembly and every
 * assembly named by a HintPath in the project file. Only after that does it ask the default skin
 * manager to register design-time user skins. Assembly load failures are swallowed, so a failing
 * load does not stop initialization.
 */
using DevExpress.Skins;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.Helpers;
using System;
using System.IO;
using System.Xml;

namespace DevExpress.Utils.Design{
    sealed class DefaultDesignerInitializationService : IDesignerInitializationService{
        readonly IServiceProvider host;

        public DefaultDesignerInitializationService(IServiceProvider host) {
            this.host = host;
        }

        void IDesignerInitializationService.Initialize() {
            InitializeDTUserSkins();
        }

        void InitializeDTUserSkins() {
            IProject project = DTEUtils.GetProject(host, true);
            DTEUtils.EnsureProjectAssemblyLoaded(project, host);
            PreloadBonusSkins();
            PreloadCustomSkins(project.FullName);
            DefaultSkinManager.RegisterDTUserSkins();
        }

        void PreloadBonusSkins(){
            try{
                Data.Internal.SafeTypeResolver.GetOrLoadAssembly("DevExpress.BonusSkins.v24.1, Version=24.1.4.0, Culture=neutral, PublicKeyToken=b88d1754d700e49a", false);
            }catch{
            }
        }

        void PreloadCustomSkins(string project) {
            // Returns with nothing loaded when the project path is not an existing file.
            if(!File.Exists(project)) return;
            var text = File.ReadAllText(project);
            var doc = SafeXml.CreateDocument(text);
            string dir = Path.GetDirectoryName(project);
            foreach(XmlNode node in doc.GetElementsByTagName("Reference")) {
                if(node.HasChildNodes) {
                    foreach(XmlNode childNode in node.ChildNodes) {
                        if(childNode.Name != "HintPath")
                            continue;
                        // HintPath is relative to the project folder: for dir\App.csproj with hint
                        // ..\lib\A.dll, this yields the normalized full path of lib\A.dll beside
                        // dir. Hints that name absent files are ignored.
                        string path = Path.GetFullPath(Path.Combine(dir, childNode.InnerText));
                        if(File.Exists(path)) {
                            try {
                                Data.Internal.SafeTypeResolver.GetOrLoadAssemblyFrom(path, false);
                            }
                            catch {
                            }
                        }
                    }
                }
            }
        }
        ISkinManager DefaultSkinManager => SkinManager.Default;
    }
}
