/*
 * Holds a list of designer action items supplied by the caller for a component and hands them
 * back, in list order, whenever the designer asks for its action items.
 */
using System.Collections.Generic;
using System.ComponentModel.Design;
namespace DevExpress.Utils.Design {
	public class DXDesignerActionList : DesignerActionList {
		List<DesignerActionItem> items;
		public DXDesignerActionList(System.ComponentModel.IComponent component, List<DesignerActionItem> items) : base(component) {
			this.items = items;
		}
		public override DesignerActionItemCollection GetSortedActionItems() {
			var items = new DesignerActionItemCollection();
			foreach (var item in this.items) {
				items.Add(item);
			}
			return items;
		}
	}
}
