/*
 * Document designer for a user control. Handle auto-resizing is turned on. Its Size property is
 * shadowed so it reads and writes the control's client size. A toolbox item is allowed only when
 * both the form designer's check and the base check accept it.
 */
namespace DevExpress.Utils.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms.Design;

	#region DocumentDesigner

	/// <summary>
	/// The Custom filters let GetToolSupported decide for user controls and all other items. A
	/// MainMenu is always blocked.
	/// </summary>
	[ToolboxItemFilter("System.Windows.Forms.UserControl", ToolboxItemFilterType.Custom)]
	[ToolboxItemFilter("", ToolboxItemFilterType.Custom)]
	[ToolboxItemFilter("System.Windows.Forms.MainMenu", ToolboxItemFilterType.Prevent)]
	public class XtraUserControlDocumentDesigner : DocumentDesigner {
		public XtraUserControlDocumentDesigner() {
			this.AutoResizeHandles = true;
		}
		/// <summary>
		/// The property grid's Size lands here after PreFilterProperties, so it is the client area
		/// that changes, not the outer bounds.
		/// </summary>
		Size Size {
			get {
				return Control.ClientSize;
			}
			set {
				Control.ClientSize = value;
			}
		}
		protected override bool GetToolSupported(ToolboxItem tool) {
			// A tool is allowed only if both checks return true.
			return XtraFormDocumentDesigner.GetAllowToolSupported(tool) && base.GetToolSupported(tool);
		}
		protected override void PreFilterProperties(System.Collections.IDictionary properties) {
			base.PreFilterProperties(properties);

			string[] propertiesToRestrict = new string[] { "Size" };
			Attribute[] newAttributes = new Attribute[] { };
			for(int i = 0; i < propertiesToRestrict.Length; i++) {
				PropertyDescriptor prop = (PropertyDescriptor)properties[propertiesToRestrict[i]];
				if(prop != null)
					properties[propertiesToRestrict[i]] = TypeDescriptor.CreateProperty(typeof(XtraUserControlDocumentDesigner), prop, newAttributes);
			}
		}
	}
	#endregion
}
