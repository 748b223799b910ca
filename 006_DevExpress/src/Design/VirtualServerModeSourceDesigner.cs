/*
 * Gives a VirtualServerModeSource a smart-tag panel with a "Row Type" property. The action list
 * reads and writes RowType on the component by name and gets its items from the designer's virtual
 * GetSortedActionItems, so a subclass can change the panel's contents.
 */
using DevExpress.Utils.Design;
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Data.PLinq.Helpers;
using DevExpress.Data;

namespace DevExpress.Design {
	public class VirtualServerModeSourceDesigner : BaseComponentDesigner {
		#region VirtualServerModeSourceActionList
		public class VirtualServerModeSourceActionList : DesignerActionList {
			VirtualServerModeSourceDesigner designer;
			public VirtualServerModeSourceActionList(VirtualServerModeSourceDesigner designer)
				: base(designer.Component) {
				this.designer = designer;
			}
			[DefaultValue(null)]
			[TypeConverter(typeof(PLinqServerModeSourceObjectTypeConverter))]
			public Type RowType {
				get { return DesignerHelper.GetPropertyValue<Type>(Component, "RowType"); }
				set { EditorContextHelper.SetPropertyValue(designer, Component, "RowType", value); }
			}
			public override DesignerActionItemCollection GetSortedActionItems() {
				return designer.GetSortedActionItems();
			}
		}
		#endregion
		protected override void RegisterActionLists(DesignerActionListCollection list) {
			if(AllowDesigner)
				list.Add(new VirtualServerModeSourceActionList(this));
			base.RegisterActionLists(list);
		}
		public virtual DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection actions = new DesignerActionItemCollection();
			// The Row Type item is listed only when a component is attached.
			if(Component != null) {
				actions.Add(new DesignerActionPropertyItem("RowType", "Row Type"));
			}
			return actions;
		}
	}
}
