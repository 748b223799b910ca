/*
 * Gives the settings reader and writer access to the project's application configuration file by
 * acting as their configuration owner. The project is resolved on first use, and every owner
 * method throws if it can't be resolved. Reading returns an empty document when the project has no
 * config file, and building creates the file only when it is absent. Saving requires an existing
 * file and writes the document's text into it, ignoring failures of that write.
 */
using System;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
    sealed class VsDefaultWinFormsProjectService : IVsWinFormsProjectService, IWinFormsConfigurationOwner {
        readonly DefaultWinFormsProjectConfigurationReader configurationReader;
        readonly DefaultWinFormsProjectConfigurationWriter configurationWriter;
        readonly IServiceProvider serviceProvider;
        readonly Lazy<IProject> projectLazy;

        public VsDefaultWinFormsProjectService(IServiceProvider serviceProvider) {
            this.serviceProvider = serviceProvider;
            projectLazy = new Lazy<IProject>(() => DTEUtils.GetProject(serviceProvider, true));
            // The reader and writer get this instance as their owner and call back into the
            // methods below.
            configurationReader = new DefaultWinFormsProjectConfigurationReader(this);
            configurationWriter = new DefaultWinFormsProjectConfigurationWriter(this);
        }

        IVsWinFormsProjectConfigurationReader IVsWinFormsProjectService.ConfigurationReader => configurationReader;

        IVsWinFormsProjectConfigurationWriter IVsWinFormsProjectService.ConfigurationWriter => configurationWriter;

        #region IWinFormsConfigurationOwner implementation
        IDevExpressAppConfigDocument IWinFormsConfigurationOwner.RequestDocument() {
            CheckProject();
            var appConfig = DTEUtils.FindAppConfig(IProject);
            if(appConfig == null) {
                return new DevExpressAppEmptyConfigDocument();
            }
            var path = DTEUtils.GetItemPath(appConfig);
            if(string.IsNullOrEmpty(path)) {
                // A config item that exists but has no file path is treated as an error rather
                // than as an empty config.
                throw new Exception();
            }
            return new DevExpressAppConfigDocument(XDocumentHelper.Load(path));
        }

        void IWinFormsConfigurationOwner.BuildDefaultConfiguration() {
            CheckProject();
            if(!DTEUtils.IsAppConfigExists(IProject)) {
                DTEUtils.AddAppConfigFile(IProject);
            }
        }

        void IWinFormsConfigurationOwner.SaveConfiguration(IDevExpressAppConfigDocument document) {
            CheckProject();
            var appConfig = DTEUtils.FindAppConfig(IProject);
            if(appConfig == null) {
                throw new Exception();
            }
            try {
                DTEUtils.UpdateText(appConfig, document.ToString());
            }
            catch { }
        }
        #endregion

        IProject IProject => projectLazy.Value;

        void CheckProject()
        {
            if(IProject == null) {
                throw new Exception();
            }
        }
    }
}
