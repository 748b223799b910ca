using System;
using System.Windows.Input;

namespace DevExpress.Design.Commands {
	/// <summary>
	/// A command of the designer's WPF windows: runs the action when canExecute allows it.
	/// </summary>
	public class DelegateCommand : ICommand {
		readonly Action execute;
		readonly Func<bool> canExecute;
		public DelegateCommand(Action execute, Func<bool> canExecute = null) {
			this.execute = execute;
			this.canExecute = canExecute;
		}
		public event EventHandler CanExecuteChanged;
		public bool CanExecute(object parameter) {
			return canExecute == null || canExecute();
		}
		public void Execute(object parameter) {
			if(CanExecute(parameter)) execute();
		}
		public void RaiseCanExecuteChanged() {
			var handler = CanExecuteChanged;
			if(handler != null) handler(this, EventArgs.Empty);
		}
	}
}
