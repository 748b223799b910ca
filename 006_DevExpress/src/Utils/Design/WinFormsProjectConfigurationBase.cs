/*
 * Holds the configuration owner that the reader and the writer use to request, build and save the
 * document.
 */
namespace DevExpress.Utils.Design {
    abstract class WinFormsProjectConfigurationBase {
        private readonly IWinFormsConfigurationOwner owner;

        public WinFormsProjectConfigurationBase(IWinFormsConfigurationOwner owner) {
            this.owner = owner;
        }

        protected IWinFormsConfigurationOwner Owner => owner;
    }
}
