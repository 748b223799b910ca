/*
 * Position checks for an IXtraCollection. An empty list gives false for both checks, and items are
 * compared by reference.
 */
using DevExpress.Utils.Base;

namespace DevExpress.Utils.Design {
    static class IXtraCollectionExtensions {
        public static bool IsFirstItem(this IXtraCollection list, object item) {
            return list.Count != 0 && item == list[0];
        }

        public static bool IsLastItem(this IXtraCollection list, object item) {
            return list.Count != 0 && item == list[list.Count - 1];
        }
    }
}
