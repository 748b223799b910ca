/*
 * Supplies the smart-tag panel for a table panel at design time. Two entries under "Edit" open the
 * Rows or Columns collection editors through the base EditValue. Two entries under "Commands"
 * append a row or column by calling the owning TablePanelDesigner.
 */
using DevExpress.Data.Utils;
using DevExpress.Utils.Base;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Internal;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Menu;
using DevExpress.Utils.Svg;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
namespace DevExpress.Utils.Design {
	public class TablePanelActionList : XtraLayoutPanelActionListBase {
		public TablePanelActionList(TablePanelDesigner designer) : base(designer) {
		}
		protected new TablePanelDesigner Designer => (TablePanelDesigner)base.Designer;
		public void EditRows() => EditValue("Rows");
		public void EditColumns() => EditValue("Columns");
		public void AddRow() => Designer.AddRow();
		public void AddColumn() => Designer.AddColumn();
		/// <summary>
		/// Each header is added before its items. The string names given to
		/// DesignerActionMethodItem must match the public method names above, because the items
		/// refer to the methods by name. The last argument puts each item in the category of its
		/// header.
		/// </summary>
		protected override void FillSortedActionItems(DesignerActionItemCollection collection) {
			collection.Add(new DesignerActionHeaderItem("Edit", "Edit"));
			collection.Add(new DesignerActionMethodItem(this, "EditColumns", "Edit Columns...", "Edit"));
			collection.Add(new DesignerActionMethodItem(this, "EditRows", "Edit Rows...", "Edit"));
			collection.Add(new DesignerActionHeaderItem("Commands", "Commands"));
			collection.Add(new DesignerActionMethodItem(this, "AddColumn", "Add Column", "Commands"));
			collection.Add(new DesignerActionMethodItem(this, "AddRow", "Add Row", "Commands"));
		}
	}
}
