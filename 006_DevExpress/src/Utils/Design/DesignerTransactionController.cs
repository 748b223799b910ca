/*
 * Runs an action inside a designer transaction named by a fresh GUID, committing it when the
 * action completes and cancelling it otherwise.
 */
using System;
using System.ComponentModel.Design;


namespace DevExpress.Utils.Design {

    #region DesignerTransactionController
    public sealed class DesignerTransactionController {
        readonly IDesignerHost host;
        public DesignerTransactionController(IDesignerHost host) {
            Guard.ArgumentNotNull(host, "host");
            this.host = host;
        }
        public void Run(Action action) {
            DesignerTransaction transaction = host.CreateTransaction(Guid.NewGuid().ToString());
            try {
                action();
                transaction.Commit();
            }
            catch {
                // Any exception is swallowed after the cancel, so callers of Run never see the
                // failure.
                transaction.Cancel();
            }
        }
    }
    #endregion
}
