/*
 * Code-behind for a WPF user control that only loads its XAML-defined content.
 */
using System.Windows.Controls;

namespace DevExpress.Design.Filtering.UI {
    public partial class FilteringModelConfigurator : UserControl {
        public FilteringModelConfigurator() {
            InitializeComponent();
        }
    }
}
