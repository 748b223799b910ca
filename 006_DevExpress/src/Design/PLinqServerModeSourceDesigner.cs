/*
 * Smart-tag designer for a PLINQ server-mode source that offers only the element type. The action
 * list reads and writes the component property whose name comes from a virtual member, and asks
 * the designer for its items, so a subclass changes both by overriding.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using DevExpress.Data.PLinq.Helpers;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public class PLinqServerModeSourceDesigner : BaseComponentDesigner {
		protected override void RegisterActionLists(DesignerActionListCollection list) {
			if(AllowDesigner) {
				list.Add(new ServerModeSourceActionList(this));
			}
			base.RegisterActionLists(list);
		}
		void RefreshActionList() {
			DesignerActionUIService actionUIService = (DesignerActionUIService)GetService(typeof(DesignerActionUIService));
			if(actionUIService != null) {
				actionUIService.Refresh(Component);
			}
		}
		protected override void ComponentChangeService_ComponentChanged(object sender, ComponentChangedEventArgs e) {
			base.ComponentChangeService_ComponentChanged(sender, e);
			// A change may alter what the panel shows, so it is refreshed for this component only.
			if(e.Component == Component) {
				RefreshActionList();
			}
		}
		/// <summary>
		/// Overridden in the instant-feedback designer to point at DesignTimeElementType.
		/// </summary>
		protected virtual string ElementTypePropertyName { get { return "ElementType"; } }
		protected virtual string ElementTypePropertyDisplayName { get { return "Element Type"; } }
		public class ServerModeSourceActionList : DesignerActionList {
			readonly PLinqServerModeSourceDesigner designer;
			public ServerModeSourceActionList(PLinqServerModeSourceDesigner designer) : base(designer.Component) {
				this.designer = designer;
			}
			[DefaultValue(null), TypeConverter(typeof(PLinqServerModeSourceObjectTypeConverter))]
			public Type ElementType {
				// Read through the property name chosen by the designer, so one action list works
				// for both source types.
				get { return DesignerHelper.GetPropertyValue<Type>(Component, designer.ElementTypePropertyName); }
				set { EditorContextHelper.SetPropertyValue(designer, Component, designer.ElementTypePropertyName, value); }
			}
			public override DesignerActionItemCollection GetSortedActionItems() {
				// Defers to the designer so that subclasses, not the nested list, decide which
				// items appear.
				return designer.GetSortedActionItems();
			}
		}
		public virtual DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			// "ElementType" names this action list's ElementType property; with no component, an
			// empty list is returned.
			if(Component != null) {
				items.Add(new DesignerActionPropertyItem("ElementType", ElementTypePropertyDisplayName));
			}
			return items;
		}
	}
}
