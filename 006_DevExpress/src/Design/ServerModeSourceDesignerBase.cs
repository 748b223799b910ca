/*
 * Shared smart-tag designer for LINQ sources that offers the element type and key expression.
 * Subclasses give the names of the component properties that hold these two values and their
 * display labels. The nested action list reads and writes those properties by name and asks the
 * designer for its items. When the component changes, the smart-tag panel is refreshed.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.Data.Linq.Helpers;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public abstract class ServerModeSourceDesignerBase : BaseComponentDesigner {
		/// <summary>
		/// These names select which component properties the action list edits, and the labels show
		/// in the panel.
		/// </summary>
		protected abstract string ElementTypePropertyName { get; }
		protected abstract string ElementTypePropertyDisplayName { get; }
		protected abstract string KeyExpressionPropertyName { get; }
		protected abstract string KeyExpressionPropertyDisplayName { get; }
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
			// Only changes to this designer's component refresh its panel.
			if(e.Component == Component) {
				RefreshActionList();
			}
		}
		public class ServerModeSourceActionList : DesignerActionList {
			readonly ServerModeSourceDesignerBase designer;
			/// <summary>
			/// Keeps the designer so that property names and item lists come from the concrete
			/// subclass.
			/// </summary>
			public ServerModeSourceActionList(ServerModeSourceDesignerBase designer) : base(designer.Component) {
				this.designer = designer;
			}
			/// <summary>
			/// The key expression is picked with the checked-list drop-down editor.
			/// </summary>
			[DefaultValue(""), Editor(typeof(ServerModeSourceKeyExpressionEditor), typeof(UITypeEditor))]
			public string KeyExpression {
				get { return DesignerHelper.GetPropertyValue<string>(Component, designer.KeyExpressionPropertyName); }
				set { EditorContextHelper.SetPropertyValue(designer, Component, designer.KeyExpressionPropertyName, value); }
			}
			[DefaultValue(null), TypeConverter(typeof(LinqServerModeSourceObjectTypeConverter))]
			public Type ElementType {
				get { return DesignerHelper.GetPropertyValue<Type>(Component, designer.ElementTypePropertyName); }
				set { EditorContextHelper.SetPropertyValue(designer, Component, designer.ElementTypePropertyName, value); }
			}
			public override DesignerActionItemCollection GetSortedActionItems() {
				// Defers to the designer's virtual method, so overriding it there changes the
				// items shown.
				return designer.GetSortedActionItems();
			}
		}
		public virtual DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			if(Component != null) {
				// The item names must match this action list's ElementType and KeyExpression
				// properties; only the labels vary by subclass.
				items.Add(new DesignerActionPropertyItem("ElementType", ElementTypePropertyDisplayName));
				items.Add(new DesignerActionPropertyItem("KeyExpression", KeyExpressionPropertyDisplayName));
			}
			return items;
		}
	}
}
