using System.Windows;

namespace DevExpress.Design.UI {
	/// <summary>
	/// A message window's content: title, message and button text, the result the owner window closes with, and the
	/// owner itself.
	/// </summary>
	public abstract class MessageWindowViewModel {
		protected MessageWindowViewModel(Window ownerWindow) {
			OwnerWindow = ownerWindow;
		}
		public Window OwnerWindow { get; private set; }
		public abstract string Title { get; }
		public abstract string Message { get; }
		public abstract string ButtonText { get; }
		public abstract bool? OwnerWindowResult { get; }
		/// <summary>
		/// Shows the message over the owner, then closes the owner with OwnerWindowResult when it was shown as a dialog.
		/// </summary>
		public void Show() {
			MessageDialog.Show(OwnerWindow, Message, MessageBoxButton.OK);
			if(OwnerWindow != null && OwnerWindowResult.HasValue) OwnerWindow.DialogResult = OwnerWindowResult;
		}
	}
}
