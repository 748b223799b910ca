/*
 * Loads three drag-and-drop cursors from resources embedded in this assembly and exposes them as
 * static fields. Each field is created once, when the class is initialized.
 */
using System.IO;
using System.Linq.Expressions;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Design;

namespace DevExpress.Design.UI {
    internal static class XtraCursors {
        public static System.Windows.Forms.Cursor LoadDragItemMoveCursor() {
            return LoadCursor("DevExpress.Design.UI.Cursors.DragItemMove.cur");
        }
        public static System.Windows.Forms.Cursor LoadDragItemRemoveCursor() {
            return LoadCursor("DevExpress.Design.UI.Cursors.DragItemRemove.cur");
        }
        public static System.Windows.Forms.Cursor LoadDragItemNoneCursor() {
            return LoadCursor("DevExpress.Design.UI.Cursors.DragItemNone.cur");
        }
        static System.Windows.Forms.Cursor LoadCursor(string resourceID) {
            // The argument is a full manifest resource name, so moving or renaming the embedded
            // .cur files changes the names these calls must pass.
            System.IO.Stream stream = typeof(XtraCursors).Assembly.GetManifestResourceStream(resourceID);
            return new System.Windows.Forms.Cursor(stream);
        }
        /// <summary>
        /// Static initializers run in textual order the first time the class is used, and an
        /// exception while loading surfaces as a TypeInitializationException.
        /// </summary>
        public static readonly System.Windows.Forms.Cursor DragMove = LoadDragItemMoveCursor();
        public static readonly System.Windows.Forms.Cursor DragRemove = LoadDragItemRemoveCursor();
        public static readonly System.Windows.Forms.Cursor None = LoadDragItemNoneCursor();
    }
}
