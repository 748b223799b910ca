using System.Windows;

namespace DevExpress.Design.UI {
	/// <summary>
	/// Registers the dependency properties of TOwner.
	/// </summary>
	public class DependencyPropertyRegistrator<TOwner> where TOwner : DependencyObject {
		public void OverrideDefaultStyleKey(DependencyProperty defaultStyleKeyProperty) {
			defaultStyleKeyProperty.OverrideMetadata(typeof(TOwner), new FrameworkPropertyMetadata(typeof(TOwner)));
		}
		public DependencyPropertyRegistrator<TOwner> Register<TValue>(string name, ref DependencyProperty property, TValue defaultValue, PropertyChangedCallback changedCallback) {
			property = DependencyProperty.Register(name, typeof(TValue), typeof(TOwner), new PropertyMetadata(defaultValue, changedCallback));
			return this;
		}
	}
	/// <summary>
	/// The message dialog's content: the message, its buttons and the button chosen.
	/// </summary>
	public class MessageDialogViewModel {
		public MessageDialogViewModel() {
			Result = MessageBoxResult.None;
		}
		public string Message { get; set; }
		public MessageBoxButton Button { get; set; }
		public MessageBoxResult Result { get; set; }
	}
}
