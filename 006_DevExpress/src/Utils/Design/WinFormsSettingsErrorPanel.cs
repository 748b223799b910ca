/*
 * Shows an exception in an information flyout panel. The exception becomes a NotFound-style panel
 * whose caption is "Error: " plus the exception's full type name and message, and whose
 * description is the stack trace. The panel's tool form needs no parent form and always allows the
 * flyout to show.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Internal;
namespace DevExpress.Utils.Design
{
	[ToolboxItem(false)]
	class WinFormsSettingsErrorPanel : InformationPanel
	{
		public WinFormsSettingsErrorPanel() { }
		public WinFormsSettingsErrorPanel(Exception exception) : base(BuildInformationPanelInfo(exception)) { }
		static InformationPanelInfo BuildInformationPanelInfo(Exception exception)
		{
			return InformationPanelInfoBuilder.Build(exception);
		}
		protected override FlyoutPanelToolForm CreateToolFormCore(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options)
		{
			return new WinFormsSettingsErrorPanelToolForm(owner, flyout, options);
		}
	}
	static class InformationPanelInfoBuilder
	{
		public static InformationPanelInfo Build(Exception e)
		{
			return new InformationPanelInfo(InformationPanelViewStyle.NotFound, GetCaption(e), GetDescription(e), true);
		}
		static string GetCaption(Exception e)
		{
			// For an InvalidOperationException with message "Bad", the caption is "Error:
			// System.InvalidOperationException: Bad".
			return "Error: " + e.GetType().FullName + ": " + e.Message;
		}
		static string GetDescription(Exception e)
		{
			// StackTrace is null for an exception that was created but never thrown, so the
			// description may be empty.
			return e.StackTrace;
		}
	}
	class WinFormsSettingsErrorPanelToolForm : InformationPanelToolForm
	{
		public WinFormsSettingsErrorPanelToolForm(Control owner, FlyoutPanel flyout, FlyoutPanelOptions options): base(owner, flyout, options) { }
		protected override bool IsParentFormRequired { get { return false; } }
		/// <summary>
		/// Returning true lets the flyout show whatever the owner form is.
		/// </summary>
		protected override bool CanDisplayFlyout(Form ownerFrm)
		{
			return true;
		}
	}
}
