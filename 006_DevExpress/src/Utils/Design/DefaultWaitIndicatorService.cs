/*
 * Shows a wait overlay over the owner control and keeps at most one handle. Show closes any
 * previous overlay before opening a new one with a startup delay of 500, and Close releases it.
 */
using DevExpress.XtraSplashScreen;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    sealed class DefaultWaitIndicatorService : IWaitIndicatorService {
        readonly Control ownerControl;
        IOverlaySplashScreenHandle overlayHandle;

        public DefaultWaitIndicatorService(Control ownerControl) {
            overlayHandle = null;
            this.ownerControl = ownerControl;
        }
        void IWaitIndicatorService.Show() {
            if(overlayHandle != null)
                SplashScreenManager.CloseOverlayForm(overlayHandle);
            overlayHandle = SplashScreenManager.ShowOverlayForm(ownerControl, startupDelay: 500);
        }
        void IWaitIndicatorService.Close() {
            if(overlayHandle != null)
                SplashScreenManager.CloseOverlayForm(overlayHandle);
            // Clearing the handle makes further Close calls do nothing.
            overlayHandle = null;
        }
    }
}
