/*
 * Shows a modal, borderless message window whose text, buttons and outcome are held in a view
 * model set as its DataContext. The static Show helpers build the dialog, attach an owner when one
 * is given, block on ShowDialog and then read the result back from that view model.
 */
using System.Windows;

namespace DevExpress.Design.UI
{
    public class MessageDialog : Window
    {
        static MessageDialog()
        {
            var registrator = new DependencyPropertyRegistrator<MessageDialog>();
            registrator.OverrideDefaultStyleKey(DefaultStyleKeyProperty);
        }
        MessageDialog()
        {
            ShowInTaskbar = false;
            WindowStyle = WindowStyle.None;
            AllowsTransparency = true;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            ResizeMode = ResizeMode.NoResize;
            SizeToContent = SizeToContent.WidthAndHeight;
            // ViewModel casts DataContext back to MessageDialogViewModel, so assigning a different
            // DataContext later would make Result and the constructor's setup throw.
            DataContext = new MessageDialogViewModel();
        }
        public MessageDialog(string message, MessageBoxButton button) : this()
        {
            ViewModel.Message = message;
            // The dialog's template is expected to bind to these view model values.
            ViewModel.Button = button;
        }
        public MessageBoxResult Result { get { return ViewModel.Result; } }
        MessageDialogViewModel ViewModel { get { return (MessageDialogViewModel)DataContext; } }
        public static MessageBoxResult Show(Window owner, string message, MessageBoxButton button)
        {
            var dialog = new MessageDialog(message, button);
            // When owner is null, Owner stays unset.
            if(owner != null) dialog.Owner = owner;
            dialog.ShowDialog();
            // Read only after ShowDialog returns, once the window has closed.
            return dialog.Result;
        }
        public static MessageBoxResult Show(string message, MessageBoxButton button)
        {
            return Show(null, message, button);
        }
    }


}
