/*
 * An immutable record of the two resizable rows or columns on either side of a divider, each with
 * its index in the owning collection. The style queries tell a resize operation whether it is
 * redistributing relative weights, changing absolute sizes, or changing one absolute entity
 * against a relative one.
 */
using System;
using System.Diagnostics;
using DevExpress.Utils.Layout;

namespace DevExpress.Utils.Design {
    [DebuggerDisplay("TablePanelResizableEntries(IndexL={IndexL},Value={EntiryL.Value},IndexR={IndexR},Value={EntiryR.Value})")]
    public sealed class TablePanelResizableEntries {
        readonly int indexL, indexR;
        /// <summary>
        /// True when the right entity is the last in the collection, as computed by
        /// TablePanelResizeHelper.
        /// </summary>
        readonly bool isLastEntryAffected;
        readonly ITablePanelEntity entiryL, entiryR;
        public TablePanelResizableEntries(bool isLastEntryAffected, int indexL, ITablePanelEntity entiryL, int indexR, ITablePanelEntity entiryR) {
            this.indexL = indexL;
            this.indexR = indexR;
            this.entiryL = entiryL;
            this.entiryR = entiryR;
            this.isLastEntryAffected = isLastEntryAffected;
        }
        public ITablePanelEntity GetEntityOfAbsoluteStyle() {
            if(!ITablePanelEntityExtensions.IsAbsoluteStyle(entiryR) && !ITablePanelEntityExtensions.IsAbsoluteStyle(entiryL))
                throw new InvalidOperationException();
            // When both are Absolute, the right entity wins. If neither is Absolute, the method
            // throws above.
            return !ITablePanelEntityExtensions.IsAbsoluteStyle(entiryR) ? entiryL : entiryR;
        }
        public bool BothOfAbsoluteStyle {
            get { return ITablePanelEntityExtensions.IsAbsoluteStyle(entiryL) && ITablePanelEntityExtensions.IsAbsoluteStyle(entiryR); }
        }
        public bool BothOfRelativeStyle {
            get { return ITablePanelEntityExtensions.IsRelativeStyle(entiryL) && ITablePanelEntityExtensions.IsRelativeStyle(entiryR); }
        }
        public int IndexL { get { return indexL; } }
        public int IndexR { get { return indexR; } }
        public ITablePanelEntity EntiryL { get { return entiryL; } }
        public ITablePanelEntity EntiryR { get { return entiryR; } }
        public bool IsLastEntryAffected { get { return isLastEntryAffected; } }
    }
}
