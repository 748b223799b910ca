/*
 * Gives derived classes a protected way to raise INotifyPropertyChanged notifications; nothing is
 * raised while no handler is subscribed.
 */
using System.ComponentModel;

namespace DevExpress.Utils.Design {
    public class BindableObject : INotifyPropertyChanged {
        protected void RaisePropertyChanged(string propertyName) {
            if(PropertyChanged != null) {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
        public event PropertyChangedEventHandler PropertyChanged;
    }
}
