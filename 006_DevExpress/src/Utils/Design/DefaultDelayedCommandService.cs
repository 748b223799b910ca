/*
 * Runs one action after a delay on a Windows Forms timer. Any request made while a timer is still
 * pending is ignored, not queued.
 */
using System;
using SWF = System.Windows.Forms;

namespace DevExpress.Utils.Design {
    sealed class DefaultDelayedCommandService : IDelayedCommandService {
        public DefaultDelayedCommandService(int delay) {
            this.delay = delay;
            coreTimer = null;
        }
        readonly int delay;
        SWF.Timer coreTimer;
        void IDelayedCommandService.Execute(Action action) {
            if(coreTimer != null) return;
            coreTimer = new SWF.Timer { Interval = delay, Tag = action };
            coreTimer.Tick += OnTimerTick;
            coreTimer.Start();
        }
        void OnTimerTick(object s, EventArgs e) {
            if(coreTimer == null) return;
            // The action travels on the timer's Tag, so it is read out before the timer is
            // disposed.
            var action = (Action)coreTimer.Tag;
            DevExpress.Utils.DisposeHelper.Dispose(ref coreTimer);
            action();
        }
    }
}
