/*
 * Designer for the OData server-mode and instant-feedback sources, both served by one smart-tag
 * action list. The designer exposes the component through two typed casts, and the action list
 * checks which one is non-null to choose the property to read or write, the messages to show and
 * the items to offer. The list edits the element type, the key expression and the Properties
 * string (semicolon-separated names). It can fill that string from the element type, or clear it
 * after asking first. When the component changes, the designer refreshes the smart-tag panel so
 * the offered items follow the new values.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Text;
using System.Windows.Forms;
using DevExpress.Data.Browsing.Design;
using DevExpress.Data.ODataLinq;
using DevExpress.Data.ODataLinq.Helpers;
using DevExpress.Utils.Design;

namespace DevExpress.Design {
	public class ODataServerModeSourceDesigner : BaseComponentDesigner {
		/// <summary>
		/// Each of these casts is null when the component is not of that type.
		/// </summary>
		public ODataServerModeSource Source { get { return Component as ODataServerModeSource; } }
		public ODataInstantFeedbackSource AsyncSource { get { return Component as ODataInstantFeedbackSource; } }
		protected override void RegisterActionLists(DesignerActionListCollection list) {
			if(AllowDesigner) {
				list.Add(new ODataServerModeSourceActionList(this));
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
			// Changes to other components are ignored; a change to this one may make "Populate
			// Properties" or "Clear Properties" appear or disappear, so the panel is rebuilt.
			if(e.Component == Component) {
				RefreshActionList();
			}
		}
		public class ODataServerModeSourceActionList : DesignerActionList {
			private readonly ODataServerModeSourceDesigner designer;
			public ODataServerModeSourceActionList(ODataServerModeSourceDesigner designer) : base(designer.Component) {
				this.designer = designer;
			}
			/// <summary>
			/// When this is false, no items are offered and the populate and clear actions do
			/// nothing.
			/// </summary>
			bool HasSource { get { return (designer.Source != null || designer.AsyncSource != null); } }
			/// <summary>
			/// Reads the instant-feedback source when one is present, otherwise the server-mode
			/// source.
			/// </summary>
			string Properties { get { return designer.AsyncSource == null ? designer.Source.Properties : designer.AsyncSource.Properties; } }
			string SourceName { get { return designer.AsyncSource == null ? "ODataServerModeSource" : "ODataInstantFeedbackSource"; } }
			/// <summary>
			/// Whichever source is present, as the target for property writes and change
			/// notifications.
			/// </summary>
			object Source => (object)designer.Source ?? designer.AsyncSource;
			[DefaultValue(""), Editor(typeof(ServerModeSourceKeyExpressionEditor), typeof(UITypeEditor))]
			public string KeyExpression {
				get { return (designer.AsyncSource == null) ? designer.Source.KeyExpression : designer.AsyncSource.KeyExpression; }
				set { EditorContextHelper.SetPropertyValue(designer, Component, nameof(KeyExpression), value); }
			}
			[DefaultValue(null), TypeConverter(typeof(ODataServerModeSourceObjectTypeConverter))]
			public Type ElementType {
				get { return (designer.AsyncSource == null) ? designer.Source.ElementType : designer.AsyncSource.DesignTimeElementType; }
				set {
					// The two source types keep the element type under different property names,
					// so the setter writes to the one that belongs to the current component.
					string propertyName = (designer.AsyncSource != null) ? nameof(ODataInstantFeedbackSource.DesignTimeElementType) : nameof(ODataServerModeSource.ElementType);
					EditorContextHelper.SetPropertyValue(designer, Component, propertyName, value);
				}
			}
			public override DesignerActionItemCollection GetSortedActionItems() {
				var items = new DesignerActionItemCollection();
				if(HasSource) {
					string elementTypeDisplayName = designer.AsyncSource != null ? "Design Time Element Type" : "Element Type";
					items.Add(new DesignerActionPropertyItem("ElementType", elementTypeDisplayName));
					items.Add(new DesignerActionPropertyItem("KeyExpression", "Key Expression"));
					items.Add(new DesignerActionMethodItem(this, "EditProperties", "Properties..."));
					// Populating enumerates the element type's properties, so it is offered only
					// once a type is set.
					if(ElementType != null) {
						items.Add(new DesignerActionMethodItem(this, "PopulateProperties", "Populate Properties"));
					}
					// Clearing is offered only when there is something to clear.
					if(!string.IsNullOrEmpty(Properties)) {
						items.Add(new DesignerActionMethodItem(this, "ClearProperties", "Clear Properties"));
					}
				}
				return items;
			}
			public void EditProperties() {
				// Hides the smart-tag panel, then opens the editor for the Properties value of the
				// present source.
				EditorContextHelperEx.HideSmartPanel(designer.Component);
				EditorContextHelper.EditValue(designer, Source, "Properties");
			}
			public void PopulateProperties() {
				if(HasSource) {
					// An empty list is filled without asking; a non-empty one would be
					// overwritten, so the user confirms first.
					if(string.IsNullOrEmpty(Properties)) {
						PopulatePropertiesInternal();
						EditProperties();
					} else {
						var result = XtraDesignMessageBox.Show("The Properties collection will be cleared and then populated with properties, based on the specified element type information." +
							"\r\nDo you want to continue?", SourceName, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
						if(result == DialogResult.Yes) {
							try {
								PopulatePropertiesInternal();
								EditProperties();
							} catch(Exception ex) {
								XtraDesignMessageBox.Show(string.Format("Unable to populate properties. Error: {0}", ex.Message),
									SourceName, MessageBoxButtons.OK, MessageBoxIcon.Error);
							}
							// Raised after a "Yes" whether populating succeeded or failed, so
							// designers see the current state.
							EditorContextHelper.FireChanged(designer, Source);
						}
					}
				}
			}
			public void ClearProperties() {
				if(HasSource) {
					// Writing an empty string over an empty value loses nothing, so no
					// confirmation is asked.
					if(string.IsNullOrEmpty(Properties)) {
						EditorContextHelper.SetPropertyValue(designer, Source, "Properties", string.Empty);
					} else {
						var result = XtraDesignMessageBox.Show("The Properties collection will be cleared which means that the data source will load complete objects." +
							"\r\nDo you want to continue?", SourceName, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
						if(result == DialogResult.Yes) {
							try {
								EditorContextHelper.SetPropertyValue(designer, Source, "Properties", string.Empty);
							} catch(Exception ex) {
								XtraDesignMessageBox.Show(string.Format("Unable to clear properties. Error: {0}", ex.Message),
									SourceName, MessageBoxButtons.OK, MessageBoxIcon.Error);
							}
							EditorContextHelper.FireChanged(designer, Source);
						}
					}
				}
			}
			void PopulatePropertiesInternal() {
				StringBuilder builder = new StringBuilder();
				// A separator is added before every name but the first; properties Id and Name
				// give "Id;Name".
				foreach(PropertyDescriptor prop in ListBindingHelper.GetListItemProperties(ElementType, null)) {
					if(builder.Length > 0) builder.Append(";");
					builder.Append(prop.Name);
				}
				EditorContextHelper.SetPropertyValue(designer, Source, "Properties", builder.ToString());
			}
		}
	}
}
