/*
 * Runs one action on a BackgroundWorker thread, then runs a completion action from the worker's
 * completed event, which BackgroundWorker raises on the synchronization context of the thread that
 * called Start.
 */
using System;
using System.ComponentModel;

namespace DevExpress.Utils.Design {
    class BackgroundTaskHelper {
        readonly Action action;
        readonly Action actionFinished;
        readonly BackgroundWorker backgroundWorker;
        public BackgroundTaskHelper(Action action, Action actionFinished) {
            this.action = action;
            this.actionFinished = actionFinished;
            this.backgroundWorker = new BackgroundWorker();
            this.backgroundWorker.DoWork += (s,e) => this.action();
            this.backgroundWorker.RunWorkerCompleted += (s,e) => this.actionFinished();
        }
        /// <summary>
        /// Calling Start again while the worker is still busy makes RunWorkerAsync throw
        /// InvalidOperationException.
        /// </summary>
        public void Start() => this.backgroundWorker.RunWorkerAsync();
    }
}
