using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using DevExpress.Utils.Filtering.Internal;

namespace DevExpress.Design.Filtering.UI {
	/// <summary>
	/// The template of a metric's editor type: its name, and a list of the editors it may take bound to the current one.
	/// </summary>
	public static class MetricEditorTypeTemplateLoader {
		public static DataTemplate LoadTemplate(MetricEditorTypeCodeName codeName) {
			var panel = new FrameworkElementFactory(typeof(StackPanel));
			panel.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
			panel.AppendChild(MetricTemplates.Text("Name"));
			var editors = new FrameworkElementFactory(typeof(ComboBox));
			editors.SetBinding(ItemsControl.ItemsSourceProperty, new Binding("PossibleValues"));
			editors.SetBinding(System.Windows.Controls.Primitives.Selector.SelectedItemProperty, new Binding("CurrentValue") { Mode = BindingMode.TwoWay });
			panel.AppendChild(editors);
			return new DataTemplate { VisualTree = panel };
		}
	}
	/// <summary>
	/// The template of a metric property: its name (unless ShowName is off) and its value, in a text box when the
	/// template is the editable one (prefix "Editable").
	/// </summary>
	public static class MetricPropertyTemplateLoader {
		public static DataTemplate LoadTemplate(MetricPropertyCodeName codeName, string prefix) {
			var panel = new FrameworkElementFactory(typeof(StackPanel));
			panel.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
			var name = MetricTemplates.Text("Name");
			name.SetBinding(UIElement.VisibilityProperty, new Binding("ShowName") { Converter = new BooleanToVisibilityConverter() });
			panel.AppendChild(name);
			if(codeName == MetricPropertyCodeName.EditorType) {
				var editorType = new FrameworkElementFactory(typeof(MetricEditorTypeContainer));
				editorType.SetBinding(MetricEditorTypeContainer.SourceProperty, new Binding("EditorType"));
				panel.AppendChild(editorType);
			}
			else if(prefix == "Editable") {
				var value = new FrameworkElementFactory(typeof(TextBox));
				value.SetBinding(TextBox.TextProperty, new Binding("Value") { Mode = BindingMode.TwoWay });
				panel.AppendChild(value);
			}
			return new DataTemplate { VisualTree = panel };
		}
	}
	static class MetricTemplates {
		public static FrameworkElementFactory Text(string path) {
			var text = new FrameworkElementFactory(typeof(TextBlock));
			text.SetBinding(TextBlock.TextProperty, new Binding(path));
			return text;
		}
	}
}
