/*
 * Finds the entities a divider drag should resize. The search starts from a pivot entry and skips
 * AutoSize entries in both directions. It returns null when the pivot is not in the collection or
 * no resizable entity exists on one side. Every element is cast to TablePanelEntity, so the list
 * must hold only those.
 */
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
    static class TablePanelResizeHelper {
        public static TablePanelResizableEntries GetResizableEntries(this System.Collections.IList collection, TablePanelEntity pivotEntry) {
            int pivotEntityIndex = collection.IndexOf(pivotEntry);
            if(pivotEntityIndex == -1)
                return null;
            // The backward search starts just before the pivot. With a pivot at index 0 it starts
            // at -1, finds nothing and yields null.
            int prevIdx = GetPrevResizableEntity(collection, pivotEntityIndex - 1);
            // The forward search includes the pivot itself. For styles [Absolute, AutoSize,
            // Relative] with the pivot at 1, prev is 0 and next is 2.
            int nextIdx = GetNextResizableEntity(collection, pivotEntityIndex);
            if(prevIdx == -1 || nextIdx == -1)
                return null;
            // With next at 2 in a three-entry list, this is true.
            bool isLastEntryAffected = nextIdx == collection.Count - 1;
            return new TablePanelResizableEntries(isLastEntryAffected, prevIdx, (TablePanelEntity)collection[prevIdx], nextIdx, (TablePanelEntity)collection[nextIdx]);
        }
        static int GetNextResizableEntity(System.Collections.IList collection, int startIndex) {
            for(int i = startIndex; i < collection.Count; i++) {
                var entity = (TablePanelEntity)collection[i];
                if(entity.Style != TablePanelEntityStyle.AutoSize)
                    return i;
            }
            return -1;
        }
        static int GetPrevResizableEntity(System.Collections.IList collection, int startIndex) {
            for(int i = startIndex; i >= 0; i--) {
                var entity = (TablePanelEntity)collection[i];
                if(entity.Style != TablePanelEntityStyle.AutoSize)
                    return i;
            }
            return -1;
        }
    }
}
