/*
 * Selection shortcuts: reads the selected components that are Controls into an array, and selects
 * a single component by wrapping it with YieldArray.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Utils.Extensions;
using System.Linq;

namespace DevExpress.Utils.Design {
    public static class SelectionServiceExtensions {
        public static Control[] GetSelectedControls(this ISelectionService @this) {
            return @this.GetSelectedComponents().OfType<Control>().ToArray();
        }
        public static void SetSelectedComponent(this ISelectionService @this, IComponent component, SelectionTypes selectionTypes = SelectionTypes.Replace | SelectionTypes.Click) {
            // The default Replace | Click replaces the current selection as if the component had
            // been clicked.
            @this.SetSelectedComponents(component.YieldArray(), selectionTypes);
        }
    }
}
