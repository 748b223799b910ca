using System;
using System.Windows.Forms;
using DevExpress.Utils.MVVM;

namespace DevExpress.Utils.Design {
	public static class DXImageEditorUtils {
		static Timer Timer { get; set; }
		/// <summary>
		/// Uses a Windows Forms timer, so the callback runs on the UI thread after delay
		/// milliseconds.
		/// </summary>
		public static void PostponedCall(Action<object> callback, object state, int delay = 200) {
			Timer = CreateTimer(callback, state, delay);
			Timer.Start();
		}
		static Timer CreateTimer(Action<object> callback, object state, int delay) {
			var uiTimer = new Timer();
			uiTimer.Tick += (sender, e) => {
				// The timer is disposed before the callback runs, so each timer invokes its
				// callback at most once.
				if(Timer == uiTimer) Release();
				else uiTimer.Dispose();
				callback(state);
			};
			uiTimer.Interval = delay;
			return uiTimer;
		}
		static void Release() {
			if(Timer == null) return;
			Timer.Dispose();
			Timer = null;
		}
	}
}
