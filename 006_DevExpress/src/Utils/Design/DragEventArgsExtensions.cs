/*
 * Small readers over drag event data: the Ctrl modifier, a behavior data object identified by type
 * name, and the drop point in a control's coordinates.
 */
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    public static class DragEventArgsExtensions {
        public static bool IsControlPressed(this DragEventArgs @this) {
            // In Windows Forms, bit 8 of KeyState is the Ctrl key.
            return (@this.KeyState & 8) != 0;
        }
        public static bool IsBehaviorDataObject(this DragEventArgs @this) {
            // Only the short type name is compared, so any type with that name matches, whatever
            // its namespace.
            return @this.Data != null && @this.Data.GetType().Name == "BehaviorDataObject";
        }
        public static Point GetMousePosition(this DragEventArgs @this, Control control) {
            // X and Y are screen coordinates, converted here to the control's client area.
            return control.PointToClient(new Point(@this.X, @this.Y));
        }
    }
}
