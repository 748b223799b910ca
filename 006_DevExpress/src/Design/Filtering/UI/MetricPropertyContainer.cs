/*
 * Content control that picks a property template from the Source's code name whenever Source
 * changes, choosing the Editable variant for editable properties.
 */
using System.Windows;
using System.Windows.Controls;
using DevExpress.Design.UI;

namespace DevExpress.Design.Filtering.UI {
    public sealed class MetricPropertyContainer : ContentControl {
        public static readonly DependencyProperty SourceProperty;

        /// <summary>
        /// Passed to the template loader together with the code name; an empty prefix selects the
        /// non-editable template.
        /// </summary>
        static string editableTemplatePrefix = "Editable";

        static MetricPropertyContainer() {
            var registrator = new DependencyPropertyRegistrator<MetricPropertyContainer>();
            registrator.Register("Source", ref SourceProperty, default(IFilteringModelMetricProperty), (dObj, e) => ((MetricPropertyContainer)dObj).OnSourceChanged());
        }

        public MetricPropertyContainer() {
            this.Focusable = false;
        }

        public IFilteringModelMetricProperty Source {
            get { return (IFilteringModelMetricProperty)GetValue(MetricPropertyContainer.SourceProperty); }
            set { SetValue(MetricPropertyContainer.SourceProperty, value); }
        }

        void OnSourceChanged() {
            // Example: an editable property gets the prefix Editable, and a non-editable one gets
            // an empty prefix.
            ContentTemplate = MetricPropertyTemplateLoader.LoadTemplate(Source.GetCodeName(), Source.IsEditable ? editableTemplatePrefix : "");
        }
    }
}
