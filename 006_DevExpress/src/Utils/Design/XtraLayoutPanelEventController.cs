/*
 * Turns raw mouse messages into a hover notification for a client. Each WM_MOUSEMOVE records the
 * cursor position from lParam and starts or restarts a timer set to half the system hover time,
 * and WM_MOUSELEAVE stops it. When the timer fires without having been restarted, it stops and
 * passes the last recorded position to the client's OnMouseHover. The timer is created on first
 * use and released by Dispose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public sealed class XtraLayoutPanelEventController : IDisposable {
        const int WM_MOUSEMOVE = 0x0200;
        const int WM_MOUSELEAVE = 0x02A3;
        readonly IXtraLayoutPanelEventControllerClient client;
        Timer timer;
        Point cursorPosition;
        public XtraLayoutPanelEventController(IXtraLayoutPanelEventControllerClient client) {
            Guard.ArgumentNotNull(client, "client");
            this.client = client;
            this.timer = null;
            this.cursorPosition = Point.Empty;
        }
        public void WndProc(ref Message msg) {
            switch(msg.Msg) {
                case WM_MOUSEMOVE:
                    OnMouseMove(ref msg);
                    break;
                case WM_MOUSELEAVE:
                    OnMouseLeave();
                    break;
            }
        }
        void OnMouseLeave() {
            Timer.Stop();
        }
        void OnMouseMove(ref Message msg) {
            if(!Timer.Enabled) {
				Timer.Start();
			} else {
                // Setting Interval on an enabled Windows Forms timer restarts its countdown. This
                // pair leaves the interval unchanged but pushes the tick back, so continued
                // movement delays the hover.
                Timer.Interval++;
                Timer.Interval--;
            }
            // The lParam of WM_MOUSEMOVE carries client coordinates. Only the latest position is
            // kept.
            this.cursorPosition = Win32.GetPoint(msg.LParam);
        }
        void OnTimerTick(object sender, EventArgs e) {
            // Stopping first means each pause in movement yields exactly one hover call.
            Timer.Stop();
            this.client.OnMouseHover(this.cursorPosition);
        }        
        Timer CreateTimer() {
            // The interval comes from integer division. For example, a system hover time of 400 ms
            // gives a 200 ms interval.
            var timer = new Timer() { Interval = SystemInformation.MouseHoverTime / 2 };
            timer.Tick += OnTimerTick;
            return timer;
        }
        public void Dispose() {
            DisposeHelper.Dispose(ref this.timer);
        }
        Timer Timer { get { return this.timer ?? (this.timer = CreateTimer()); } }
    }
}
