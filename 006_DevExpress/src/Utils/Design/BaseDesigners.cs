using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Names the text of a header item; read each time the item is shown.
	/// </summary>
	public delegate string GetDisplayNameDelegate();

	/// <summary>
	/// Component designer of the DevExpress components: the simple designer plus designer verbs
	/// built once through InitializeDXVerbs, and a hook that runs after a new component is set up.
	/// </summary>
	public class BaseComponentDesigner : BaseComponentDesignerSimple {
		DesignerVerbCollection verbs;
		public override DesignerVerbCollection Verbs {
			get {
				if(verbs == null) {
					verbs = new DesignerVerbCollection();
					InitializeDXVerbs(verbs);
				}
				return verbs;
			}
		}
		protected virtual void InitializeDXVerbs(DesignerVerbCollection designerVerbCollection) { }
		/// <summary>
		/// An inherited read-only component keeps its designer actions out of reach.
		/// </summary>
		protected virtual bool AllowDesigner {
			get { return InheritanceAttribute != InheritanceAttribute.InheritedReadOnly; }
		}
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			OnInitializeNew(defaultValues);
		}
		protected virtual void OnInitializeNew(IDictionary defaultValues) { }
		protected IDesignerHost DesignerHost { get { return GetService(typeof(IDesignerHost)) as IDesignerHost; } }
	}

	/// <summary>
	/// Control designer of the DevExpress controls.
	/// </summary>
	public class BaseControlDesigner : BaseControlDesignerSimple {
		/// <summary>
		/// The window a designer dialog is owned by: the host's dialog owner when the host gives an
		/// IUIService, else the active form.
		/// </summary>
		public static IWin32Window GetDialogOwnerWindow(IUIService uiService) {
			IWin32Window owner = uiService != null ? uiService.GetDialogOwnerWindow() : null;
			return owner ?? Form.ActiveForm;
		}
		protected IDesignerHost DesignerHost { get { return GetService(typeof(IDesignerHost)) as IDesignerHost; } }
	}

	/// <summary>
	/// Container control designer of the DevExpress panels.
	/// </summary>
	public class BaseParentControlDesigner : BaseParentControlDesignerSimple {
		protected IDesignerHost DesignerHost { get { return GetService(typeof(IDesignerHost)) as IDesignerHost; } }
	}

	/// <summary>
	/// Designer of the DevExpress scrollable containers; the verbs can stand in for the action
	/// lists when a subclass asks for it.
	/// </summary>
	public class XtraScrollableControlDesigner : BaseScrollableControlDesigner {
		protected virtual bool UseVerbsAsActionList { get { return false; } }
		protected ISelectionService SelectionService { get { return GetService(typeof(ISelectionService)) as ISelectionService; } }
		public override DesignerActionListCollection ActionLists {
			get { return UseVerbsAsActionList ? new DesignerActionListCollection() : base.ActionLists; }
		}
	}

	/// <summary>
	/// Root designer of an XtraForm: a document designer that refuses the tools a form cannot
	/// hold.
	/// </summary>
	[ToolboxItemFilter("System.Windows.Forms.MainMenu", ToolboxItemFilterType.Prevent)]
	public class XtraFormDocumentDesigner : DocumentDesigner {
		/// <summary>
		/// A form, or a MainMenu (the form has its own menus), is not dropped on a form; any other
		/// tool is.
		/// </summary>
		public static bool GetAllowToolSupported(ToolboxItem tool) {
			if(tool == null) return false;
			if(tool.TypeName == typeof(MainMenu).FullName) return false;
			// The type through the tool's assembly name (a tool asked without a host answers none on Mono).
			Type type = tool.AssemblyName == null ? null : Type.GetType(tool.TypeName + ", " + tool.AssemblyName.FullName, false);
			return type == null || !typeof(Form).IsAssignableFrom(type);
		}
		protected override bool GetToolSupported(ToolboxItem tool) {
			return GetAllowToolSupported(tool) && base.GetToolSupported(tool);
		}
	}
}
