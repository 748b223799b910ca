/*
 * Edits ScrollAnnotationType values in a checked list box that toggles on a single click, and
 * decides which enum fields appear. For a wrapper, a field is shown only if the wrapper's target
 * implements IBehaviorPropertiesFilter and allows that field name. For a
 * ScrollAnnotationsBehavior, BehaviorTypeConverter.AllowProperty decides, and all other fields and
 * instances go to the base.
 */
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Design;
using DevExpress.Utils.Editors;
using DevExpress.Utils.Win;

namespace DevExpress.Utils.Behavior.Design {
    public class ScrollAnnotationTypeEditor : AttributesEditor {
        protected override void SetupListBox(CheckedListBox listBox) {
            listBox.CheckOnClick = true;
        }
        protected override bool AllowField(object instance, FieldInfo field) {
            if(field.DeclaringType == typeof(ScrollAnnotationType) && instance is BehaviorWrapper) {
                BehaviorWrapper wrapper = instance as BehaviorWrapper;
                var filter = wrapper.Target as IBehaviorPropertiesFilter;
                // A target without the filter hides every ScrollAnnotationType field.
                return filter != null && filter.AllowProperty(wrapper.Properties, field.Name);
            }
            if(field.DeclaringType == typeof(ScrollAnnotationType) && instance is ScrollAnnotationsBehavior) {
                ScrollAnnotationsBehavior behavior = instance as ScrollAnnotationsBehavior;
                return BehaviorTypeConverter.AllowProperty(behavior, field.Name);
            }
            return base.AllowField(instance, field);
        }
    }
}
