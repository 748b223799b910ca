/*
 * Code-behind for a WPF page whose layout comes from its XAML.
 */
using System.Windows.Controls;
namespace DevExpress.Design.Filtering.UI {
    public partial class ModelTypeSettingsPage : UserControl {
        public ModelTypeSettingsPage() {
            InitializeComponent();
        }
    }
}
