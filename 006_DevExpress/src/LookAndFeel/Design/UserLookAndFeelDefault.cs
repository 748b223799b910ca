using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.LookAndFeel.Design {
	/// <summary>
	/// The default look and feel as the designer keeps it (the host puts it in UserLookAndFeel.Default): it notes
	/// when a designer changed it, and shows a designed root component in its settings.
	/// </summary>
	public class UserLookAndFeelDefault : UserLookAndFeel {
		bool refreshing;
		public UserLookAndFeelDefault() : base(null) {
			StyleChanged += (s, e) => { if(!refreshing) IsUserLookAndFeelModified = true; };
		}
		public bool IsUserLookAndFeelModified { get; private set; }
		public void ResetUserLookAndFeelModified() {
			IsUserLookAndFeelModified = false;
		}
		/// <summary>
		/// The controls of the designed root that follow the default look and feel take its settings again.
		/// </summary>
		public void UpdateDesignTimeLookAndFeelEx(IComponent rootComponent) {
			refreshing = true;
			try { UpdateStyleSettings(); }
			finally { refreshing = false; }
			var control = rootComponent as Control;
			if(control != null) control.Invalidate(true);
		}
	}
}
