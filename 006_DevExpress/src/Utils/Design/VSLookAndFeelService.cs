/*
 * Registers a design-time look-and-feel service with a designer host when the host has none yet.
 * The subclass prefers a designer skin name from RegistryDesignerSkinHelper and otherwise falls
 * back to the base choice.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.LookAndFeel.DesignService;

namespace DevExpress.Utils.Design {
    class VSLookAndFeelService2 : VSLookAndFeelService {
        /// <summary>
        /// Runs once before the first instance is built, so the design-time skin is set up before
        /// any palette name is chosen.
        /// </summary>
        static VSLookAndFeelService2() {
            XtraDesignForm.InitializeDTSkin();
        }
        public VSLookAndFeelService2(IServiceProvider servProvider) : base(servProvider) {
        }
        protected override string GetAppropriateSkinPaletteName(IServiceProvider servProvider) {
            string skinName;
            if (RegistryDesignerSkinHelper.TryGetDesignerSkinName(out skinName)) {
                return skinName;
            }
            return base.GetAppropriateSkinPaletteName(servProvider);
        }
    }
    public static class LookAndFeelServiceHelper {
        public static void AddVsLookAndFeelService(IServiceProvider serviceProvider) {
            IDesignerHost host = serviceProvider == null ? null : (IDesignerHost)serviceProvider.GetService(typeof(IDesignerHost));
            // Checking for an existing service first keeps a service registered earlier in place
            // instead of adding a second one.
            if(host != null && host.GetService(typeof(ILookAndFeelService)) == null) {
                var vsLookAndFeelService = new VSLookAndFeelService2(host);
                host.AddService(typeof(ILookAndFeelService), vsLookAndFeelService);
            }
        }
    }
}
