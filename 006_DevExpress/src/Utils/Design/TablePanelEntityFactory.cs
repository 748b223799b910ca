/*
 * New rows default to absolute 26 and new columns to relative 50; any value passed replaces the
 * default.
 */
using DevExpress.Utils.Layout;
namespace DevExpress.Utils.Design {
	public static class TablePanelEntityFactory {
		public static TablePanelRow CreateRow(float? value = null) => new TablePanelRow(TablePanelEntityStyle.Absolute, value ?? 26);
		public static TablePanelColumn CreateColumn(float? value = null) => new TablePanelColumn(TablePanelEntityStyle.Relative, value ?? 50);
	}
}
