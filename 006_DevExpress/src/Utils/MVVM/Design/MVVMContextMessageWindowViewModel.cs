/*
 * Message window view model with a fixed "MVVMContext" title and "OK" button. It shows the message
 * passed to its constructor and always reports false as the owner window result.
 */
namespace DevExpress.Utils.MVVM.Design {
    class MVVMContextMessageWindowViewModel : DevExpress.Design.UI.MessageWindowViewModel {
        readonly string message;
        public MVVMContextMessageWindowViewModel(string message) : base(null) { this.message = message; }
        public override string Title { get { return "MVVMContext"; } }
        public override string Message { get { return message; } }
        public override string ButtonText { get { return "OK"; } }
        public override bool? OwnerWindowResult { get { return false; } }
    }
}
