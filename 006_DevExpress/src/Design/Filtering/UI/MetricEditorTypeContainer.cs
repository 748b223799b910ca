/*
 * Content control that shows an editor-type item by swapping in a template chosen by the item's
 * code name whenever its Source dependency property changes.
 */
using System.Windows;
using System.Windows.Controls;
using DevExpress.Design.UI;

namespace DevExpress.Design.Filtering.UI {
    public sealed class MetricEditorTypeContainer : ContentControl {
        public static readonly DependencyProperty SourceProperty;
        
        static MetricEditorTypeContainer() {
            var registrator = new DependencyPropertyRegistrator<MetricEditorTypeContainer>();
            // This change callback is what drives template loading, and the default Source is
            // null.
            registrator.Register("Source", ref SourceProperty, default(IFilteringModelMetricEditorType), (dObj, e) => ((MetricEditorTypeContainer)dObj).OnSourceChanged());
        }

        public MetricEditorTypeContainer() {
            // The container itself takes no keyboard focus, leaving focus to the loaded template's
            // content.
            this.Focusable = false;
        }

        public IFilteringModelMetricEditorType Source {
            get { return (IFilteringModelMetricEditorType)GetValue(MetricEditorTypeContainer.SourceProperty); }
            set { SetValue(MetricEditorTypeContainer.SourceProperty, value); }
        }

        void OnSourceChanged() {
            ContentTemplate = MetricEditorTypeTemplateLoader.LoadTemplate(Source.GetCodeName());
        }
    }
}
