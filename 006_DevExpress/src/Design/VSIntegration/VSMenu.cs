/*
 * Wraps a VSMenuService and keeps it registered as a designer-host service for as long as the menu
 * exists. The constructor creates and registers the service, AddItem forwards items to it, Hide
 * and the show methods deactivate or activate it, and Dispose removes it from the host and then
 * disposes it.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Data.Utils;
using System.Windows.Resources;

namespace DevExpress.Design.VSIntegration {
    public abstract class VSMenu : IToolItem {
        private VSMenuService menuService;
        IDesignerHost designerHost;

        public abstract Guid Kind { get; }

        protected VSMenu(string menuName, IServiceProvider serviceProvider) {
            menuService = new VSMenuService(menuName, serviceProvider);
            // The provider must supply an IDesignerHost, because AddService on the next line is
            // called on the result.
            designerHost = (IDesignerHost)serviceProvider.GetService(typeof(IDesignerHost));
            designerHost.AddService(typeof(VSMenuService), menuService);
        }
        public void AddItem(VSMenuItem menuItem) {
            this.menuService.RegisterMenuItem(menuItem);
        }


        public void InitTool() {
        }
        public void UpdateView() {
        }
        public void Hide() {
            menuService.Deactivate();
        }
        public void Close() {
            menuService.Close();
        }
        public void ShowNoActivate() {
            // There is no separate non-activating path, so this activates the service just as
            // ShowActivate does.
            ShowActivate();
        }
        public void ShowActivate() {
            menuService.Activate();
        }
        #region IDispose Members
        public void Dispose() {
            // The host registration is removed before disposal, so lookups through the host no
            // longer return the disposed service.
            designerHost.RemoveService(typeof(VSMenuService));
            menuService.Dispose();
        }
        #endregion
    }
}
