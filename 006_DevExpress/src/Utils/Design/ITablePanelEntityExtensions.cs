/*
 * Style tests for table panel rows and columns. Any other style, such as AutoSize, makes both
 * tests return false.
 */
using DevExpress.Utils.Layout;
namespace DevExpress.Utils.Design {
    public static class ITablePanelEntityExtensions {
        public static bool IsAbsoluteStyle(this ITablePanelEntity @this) {
            return @this.Style == TablePanelEntityStyle.Absolute;
        }
        public static bool IsRelativeStyle(this ITablePanelEntity @this) {
            return @this.Style == TablePanelEntityStyle.Relative;
        }
    }
}
