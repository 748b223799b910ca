/*
 * Drop-down property editor for skin names. It registers design-time user skins for the current
 * designer host, shows DesignSkinPopupControlContainer in the editor service's drop-down, and
 * returns the skin selected there.
 */
#region Using
using System;
using System.Windows.Forms.Design;
using DevExpress.Skins.Info;
using System.Drawing.Design;
using DevExpress.Skins;
using System.ComponentModel;
using System.ComponentModel.Design;
using Res = DevExpress.Utils.Design.ResFinder;
#endregion
namespace DevExpress.Utils.Design
{
	public class SkinNameUITypeEditor : UITypeEditor
	{
		/// <summary>
		/// The host is found in several ways. Without a context, it comes through the site of the
		/// default look-and-feel owner control. A container that is itself a host is returned
		/// directly, and a container component uses its site. With no container, the host is taken
		/// from the context's services.
		/// </summary>
		IDesignerHost GetHost(ITypeDescriptorContext context) {
		  IDesignerHost designerHost = null;
		  IComponent target = null;
		  if (context == null) {
			target = DevExpress.LookAndFeel.UserLookAndFeel.Default.OwnerControl as IComponent;
		  } else if (context.Container != null) {
			designerHost = context.Container as IDesignerHost;
			if (designerHost != null) return designerHost;
			target = context.Container as IComponent;
		  } else {
			return (IDesignerHost)context.GetService(typeof(IDesignerHost));
		  }
		  if(target != null && target.Site != null) {
			designerHost = (IDesignerHost)target.Site.GetService(typeof(IDesignerHost));
		  }
		  return designerHost;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			if (provider != null)
			{
				IWindowsFormsEditorService svc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if (svc != null)
				{
				  ((ISkinManager)SkinManager.Default).RegisterDTUserSkins(GetHost(context));
					// The popup starts with the current value selected and is disposed once
					// DropDownControl returns.
					using (DesignSkinPopupControlContainer skp = new DesignSkinPopupControlContainer((string)value, svc, provider))
					{
						svc.DropDownControl(skp);
						// If the drop-down is closed without a choice, SelectedSkinName still
						// holds the initial value, so the result is unchanged.
						value = skp.SelectedSkinName;
					}
				}
			}
			return value;
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}
	}
}
