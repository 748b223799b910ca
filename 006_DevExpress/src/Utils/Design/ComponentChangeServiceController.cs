/*
 * Wraps an edit to a control in the designer's change notifications, so that the edit is reported
 * to the host as a change to one property. Both Change overloads resolve a property descriptor,
 * raise OnComponentChanging, run the caller's action on the owner, then raise OnComponentChanged.
 * The change service is looked up from the host on first use and cached once found. If the host
 * supplies no service, the action still runs without any notifications.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {

    #region ComponentChangeServiceController<T>
    public sealed class ComponentChangeServiceController<T> where T : Control {
        readonly IDesignerHost host;
        readonly T owner;
        IComponentChangeService componentChangeService;
        public ComponentChangeServiceController(IDesignerHost host, T owner) {
            Guard.ArgumentNotNull(host, nameof(host));
            Guard.ArgumentNotNull(owner, nameof(owner));
            this.host = host;
            this.owner = owner;
            this.componentChangeService = null;
        }
        public void Change(string propertyName, Action<T> changeAction) {
            var pd = owner.GetPropertyDescriptor(propertyName);
            // A name that TypeDescriptor cannot resolve on the owner is treated as a caller error,
            // not silently ignored.
            if(pd == null)
                throw new InvalidOperationException();
            Change(pd, changeAction);
        }
        public void Change(System.ComponentModel.PropertyDescriptor pd, Action<T> changeAction) {
            Guard.ArgumentNotNull(pd, nameof(pd));
            Guard.ArgumentNotNull(changeAction, nameof(changeAction));
            ComponentChangeService?.OnComponentChanging(owner, pd);
            try {
                changeAction(owner);
            }
            finally {
                // Raised in finally, so a changing notification is always paired with a changed
                // one even when the action throws; old and new values are passed as null.
                ComponentChangeService?.OnComponentChanged(owner, pd, null, null);
            }
        }
        IComponentChangeService ComponentChangeService {
            // A null result is not cached, so every access asks the host again until it returns a
            // service.
            get { return componentChangeService ?? (componentChangeService = host.GetService<IComponentChangeService>()); }
        }
    }
    #endregion
}
