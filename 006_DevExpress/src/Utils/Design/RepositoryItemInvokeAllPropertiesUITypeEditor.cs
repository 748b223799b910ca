/*
 * Property-grid editor that opens the properties editor of the edit owning a RepositoryItem.
 * EditValueLocker counts edits in progress, and while it is non-zero GetEditStyle reports None.
 */
#region Using
using System;
using DevExpress.Utils.Frames;
using DevExpress.XtraEditors;
using System.Drawing.Design;
using System.ComponentModel;
using DevExpress.XtraEditors.Repository;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design;
#endregion
namespace DevExpress.Utils.Design
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class RepositoryItemInvokeAllPropertiesUITypeEditor : UITypeEditor
	{
		int EditValueLocker;
		public override Object EditValue(ITypeDescriptorContext context, IServiceProvider provider, Object value)
		{
			if (provider != null)
			{
				IWindowsFormsEditorService svc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if (svc != null)
				{
					RepositoryItem edit = value as RepositoryItem;
					// Any value that is not a RepositoryItem yields null.
					if (edit == null) return edit;
					EditValueLocker++;
					PropertiesEditorActionList.EditProperties(edit.OwnerEdit, edit.OwnerEdit.Site, edit.OwnerEdit.Site.Name);
					EditValueLocker--;
				}
			}
			return value;
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// The editor is modal only for a sited BaseEdit and only while no edit from this
			// editor instance is running.
			if (this.EditValueLocker == 0 && context != null && context.Instance is BaseEdit && ((BaseEdit)context.Instance).Site != null)
			{
				return UITypeEditorEditStyle.Modal;
			}
			else return UITypeEditorEditStyle.None;
		}
	}
}
