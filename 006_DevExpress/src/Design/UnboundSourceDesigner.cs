/*
 * Adds a design-time smart-tag action to an UnboundSource that opens the editor for its Properties
 * collection. The same editor opens automatically when a new component is initialized with default
 * values that contain the key "ForceInitializeNewComponent". The action list and that
 * initialization path both call EditProperties.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Utils.Design;
using DevExpress.Data;
using DevExpress.Utils.Base;
using System.ComponentModel;
namespace DevExpress.Design {
	public class UnboundSourceDesigner : BaseComponentDesigner {
		#region UnboundSourceActionList
		public class UnboundSourceActionList : DesignerActionList {
			UnboundSourceDesigner designer;
			public UnboundSourceActionList(UnboundSourceDesigner designer)
				: base(designer.Component) {
				this.designer = designer;
			}
			public UnboundSource View { get { return designer.View; } }
			public override DesignerActionItemCollection GetSortedActionItems() {
				DesignerActionItemCollection actions = new DesignerActionItemCollection();
				// The "Properties..." item is offered only when the designed component is an
				// UnboundSource.
				if(View != null) {
					actions.Add(new DesignerActionMethodItem(this, "EditProperties", "Properties..."));
				}
				return actions;
			}
			[RefreshProperties(RefreshProperties.All)]
			public void EditProperties() {
				designer.EditProperties();
			}
		}
		#endregion
		public UnboundSource View {
			get { return Component as UnboundSource; }
		}
		protected override void RegisterActionLists(DesignerActionListCollection list) {
			// The action list is registered only when AllowDesigner is true.
			if(AllowDesigner)
				list.Add(new UnboundSourceActionList(this));
			base.RegisterActionLists(list);
		}
		protected override void OnInitializeNew(IDictionary defaultValues) {
			base.OnInitializeNew(defaultValues);
			// Runs after base initialization so that the component is already set up before its
			// editor opens.
			if(defaultValues != null && defaultValues.Contains("ForceInitializeNewComponent"))
				EditProperties();
		}
		public void EditProperties() {
			EditorContextHelper.EditValue(this, View, "Properties");
		}
	}
}
