using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The editing context a designer gives a property's UITypeEditor when it opens the editor
	/// itself (from a smart tag or a verb) rather than from the property grid: the services come
	/// from the designer's component site, change notifications go to the host's
	/// IComponentChangeService, and dialogs and drop-downs are shown through the host's
	/// IWindowsFormsEditorService when it gives one, else by the context itself.
	/// </summary>
	public class EditorContextHelper : ITypeDescriptorContext, IWindowsFormsEditorService {
		readonly IDesigner designer;
		readonly PropertyDescriptor propertyDescriptor;
		readonly object instance;
		Form dropDownForm;

		public EditorContextHelper(IDesigner designer, PropertyDescriptor propertyDescriptor)
			: this(designer, propertyDescriptor, designer == null ? null : designer.Component) {
		}
		public EditorContextHelper(IDesigner designer, PropertyDescriptor propertyDescriptor, object instance) {
			this.designer = designer;
			this.propertyDescriptor = propertyDescriptor;
			this.instance = instance;
		}
		ISite Site { get { return (instance as IComponent)?.Site ?? designer?.Component?.Site; } }
		IComponentChangeService ChangeService { get { return GetService(typeof(IComponentChangeService)) as IComponentChangeService; } }

		#region ITypeDescriptorContext
		public IContainer Container { get { return Site?.Container; } }
		public object Instance { get { return instance; } }
		public PropertyDescriptor PropertyDescriptor { get { return propertyDescriptor; } }
		public bool OnComponentChanging() {
			try {
				ChangeService?.OnComponentChanging(instance, propertyDescriptor);
				return true;
			} catch(CheckoutException e) {
				if(e == CheckoutException.Canceled) return false;
				throw;
			}
		}
		public void OnComponentChanged() {
			ChangeService?.OnComponentChanged(instance, propertyDescriptor, null, null);
		}
		public object GetService(Type serviceType) {
			object service = Site?.GetService(serviceType);
			if(service == null && (serviceType == typeof(IWindowsFormsEditorService) || serviceType == typeof(ITypeDescriptorContext)))
				return this;
			return service;
		}
		#endregion

		#region IWindowsFormsEditorService
		public DialogResult ShowDialog(Form dialog) {
			IUIService uiService = Site?.GetService(typeof(IUIService)) as IUIService;
			if(uiService != null)
				return uiService.ShowDialog(dialog);
			return dialog.ShowDialog(BaseControlDesigner.GetDialogOwnerWindow(null));
		}
		/// <summary>
		/// Shows the control in a borderless window at the mouse until CloseDropDown is called or
		/// the window loses the focus.
		/// </summary>
		public void DropDownControl(Control control) {
			if(control == null) return;
			using(Form form = new Form()) {
				dropDownForm = form;
				form.FormBorderStyle = FormBorderStyle.None;
				form.ShowInTaskbar = false;
				form.StartPosition = FormStartPosition.Manual;
				form.Location = Control.MousePosition;
				form.ClientSize = control.Size.IsEmpty ? new Size(200, 150) : control.Size;
				control.Dock = DockStyle.Fill;
				form.Controls.Add(control);
				form.Deactivate += (s, e) => CloseDropDown();
				try {
					form.ShowDialog();
				} finally {
					form.Controls.Remove(control);
					dropDownForm = null;
				}
			}
		}
		public void CloseDropDown() {
			if(dropDownForm != null && dropDownForm.Visible)
				dropDownForm.DialogResult = DialogResult.OK;
		}
		#endregion

		#region Static helpers
		/// <summary>
		/// The designer the host keeps for a sited component, or null.
		/// </summary>
		public static IDesigner GetDesigner(object component) {
			IComponent c = component as IComponent;
			IDesignerHost host = c?.Site?.GetService(typeof(IDesignerHost)) as IDesignerHost;
			return host?.GetDesigner(c);
		}
		/// <summary>
		/// Opens the UITypeEditor of the object's property, the way the property grid would, and
		/// writes the value the editor returns back to the property when it differs. Returns the
		/// edited value (null when the property or its editor is missing).
		/// </summary>
		public static object EditValue(IDesigner designer, object component, string propertyName) {
			if(component == null || string.IsNullOrEmpty(propertyName)) return null;
			PropertyDescriptor property = TypeDescriptor.GetProperties(component)[propertyName];
			if(property == null) return null;
			UITypeEditor editor = property.GetEditor(typeof(UITypeEditor)) as UITypeEditor;
			if(editor == null) return null;
			EditorContextHelper context = new EditorContextHelper(designer, property, component);
			object oldValue = property.GetValue(component);
			object newValue = editor.EditValue(context, context, oldValue);
			if(!property.IsReadOnly && !Equals(oldValue, newValue))
				property.SetValue(component, newValue);
			return newValue;
		}
		/// <summary>
		/// Tells the host the object changed, so that it is marked modified and serialized again.
		/// </summary>
		public static void FireChanged(IDesigner designer, object component) {
			IServiceProvider provider = (component as IComponent)?.Site ?? designer?.Component?.Site;
			IComponentChangeService service = provider?.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			service?.OnComponentChanged(component, null, null, null);
		}
		public static void SetPropertyValue(IDesigner designer, object component, string propertyName, object value) {
			SetPropertyValue(designer?.Component?.Site, component, propertyName, value);
		}
		/// <summary>
		/// Sets the property through its descriptor, between the change notifications of the
		/// host's change service (a sited component's descriptor sends them itself).
		/// </summary>
		public static void SetPropertyValue(IServiceProvider provider, object component, string propertyName, object value) {
			if(component == null) return;
			PropertyDescriptor property = TypeDescriptor.GetProperties(component)[propertyName];
			if(property == null) throw new ArgumentException("The object has no property " + propertyName + ".", nameof(propertyName));
			bool notifies = (component as IComponent)?.Site != null;
			IComponentChangeService service = notifies ? null : provider?.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
			object oldValue = service == null ? null : property.GetValue(component);
			service?.OnComponentChanging(component, property);
			property.SetValue(component, value);
			service?.OnComponentChanged(component, property, oldValue, value);
		}
		/// <summary>
		/// A designer transaction of the host, so that several changes are undone as one.
		/// </summary>
		public interface IDesignerTransaction {
			void Commit();
			void Cancel();
		}
		sealed class DesignerTransactionWrapper : IDesignerTransaction {
			readonly DesignerTransaction transaction;
			public DesignerTransactionWrapper(DesignerTransaction transaction) {
				this.transaction = transaction;
			}
			public void Commit() {
				if(!transaction.Committed && !transaction.Canceled) transaction.Commit();
			}
			public void Cancel() {
				if(!transaction.Committed && !transaction.Canceled) transaction.Cancel();
			}
		}
		public static IDesignerTransaction CreateTransaction(IDesignerHost host, string description = null) {
			if(host == null) throw new ArgumentNullException(nameof(host));
			return new DesignerTransactionWrapper(description == null ? host.CreateTransaction() : host.CreateTransaction(description));
		}
		#endregion
	}
}
