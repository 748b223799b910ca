/*
 * Drop-down skin picker shown in the property grid. It starts with the current skin name selected
 * and styles itself and its child controls from the stored designer-skin choice. It asks the
 * editor service to close the drop-down as soon as a new skin is chosen, which ends the drop-down
 * call in SkinNameUITypeEditor.
 */
#region Using
using System;
using DevExpress.Utils;
using System.Web.UI;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.Skins;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Menu;
using DevExpress.Utils.Design;
using DevExpress.XtraBars.Helpers;
using DevExpress.XtraBars.Designer;
using DevExpress.Utils.MVVM.UI;
using DevExpress.LookAndFeel.DesignService;
using System.Windows.Forms.Design;
using System.Windows.Forms;
#endregion
namespace DevExpress.Utils.Design
{
	public class DesignSkinPopupControlContainer : SkinPopupControlContainer
	{
	  readonly IWindowsFormsEditorService editorService;
	  readonly IServiceProvider serviceProvider;
	  public DesignSkinPopupControlContainer(string value, IWindowsFormsEditorService editorService, IServiceProvider serviceProvider)
	  : base(null, false)
		{
		  this.serviceProvider = serviceProvider;
			this.editorService = editorService;
			// The base setter is used so that setting the initial value does not reach the
			// override, which would close a drop-down that has not been shown yet.
			base.SelectedSkinName = value;
			InitLookAndFeel();
			Dock = DockStyle.Fill;
			Visible = true;
			BorderStyle = BorderStyles.NoBorder;
		}
		public override string SelectedSkinName
		{
			get {return base.SelectedSkinName; }
			set
			{
				base.SelectedSkinName = value;
				// Closing the drop-down lets the caller read the new SelectedSkinName right away.
				editorService.CloseDropDown();
			}
		}
	 public bool UseDefaultSkin { 
		get { 
			return RegistryDesignerSkinHelper.CanUseDefaultControlDesignersSkin;
		} 
	}
	 public virtual void InitLookAndFeel() {
			// Outside design mode the look and feel is left untouched.
			if (!DesignTimeTools.IsDesignMode) return;
			LookAndFeel.UseDefaultLookAndFeel = false;
			string savedSkin = RegistryDesignerSkinHelper.SelectedDesignerSkinName;
			// The order of choice is fixed. The default designer skin takes precedence. An empty
			// or "Auto" saved name follows the environment. Any other saved name is applied
			// directly.
			if (UseDefaultSkin) {
				LookAndFeel.SetSkinStyle("DevExpress Design");
			} else if (string.IsNullOrEmpty(savedSkin) || savedSkin == "Auto") {
				InitLookAndFeelFromEnvironment();
			} else {
				LookAndFeel.SetSkinStyle(savedSkin);
			}
			// Child controls that support look and feel get the active skin, so they match
			// whichever branch was taken above.
			foreach (var item in Controls) {
		  var sitem = item as DevExpress.LookAndFeel.ISupportLookAndFeel;
				if (sitem != null)
					sitem.LookAndFeel.SetSkinStyle(LookAndFeel.ActiveSkinName);
			}
		}
	  protected virtual void InitLookAndFeelFromEnvironment() {
		// The service is looked up first in the supplied provider and then in the control's own
		// services. When neither has it, a fixed skin name is applied.
		ILookAndFeelService service = null;
		if(serviceProvider!=null) {
		  service = serviceProvider.GetService(typeof(ILookAndFeelService)) as ILookAndFeelService;
		}
		if(service == null) {
		  service = GetService(typeof(ILookAndFeelService)) as ILookAndFeelService;
		}
		if(service != null) {
		  service.InitializeRootLookAndFeel(LookAndFeel);
		}
		else
		  LookAndFeel.SetSkinStyle("Visual Studio 2013 Blue");
	  }
  }
}
