/*
 * XAML markup extension that turns a localizer string ID into its localized text.
 */
#region Using Directives
using System;
using System.Data;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
#endregion
#pragma warning disable 1591
namespace DevExpress.Design.Filtering.UI {
    public class FilteringModelConfiguratorLocalizerStringIdExtension : MarkupExtension {
        public FilteringModelConfiguratorLocalizerStringId ID { get; set; }
        public override object ProvideValue(IServiceProvider serviceProvider) {
            // The text is looked up when the markup is evaluated, using whichever ID was set in
            // XAML.
            return FilteringModelConfiguratorLocalizer.GetString(ID);
        }
    }
}
