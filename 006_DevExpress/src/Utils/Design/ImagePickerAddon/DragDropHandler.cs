using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	/// <summary>
	/// Drops a picked image on the control under the mouse: the dragged image goes to the nearest control (or
	/// parent) that takes dropped images (IImageDropInfo), into its ImageOptions, else its SvgImage or Image
	/// property, through the component's property descriptors so that the designer records the change.
	/// </summary>
	public class DragDropHandler {
		Point screenPoint;
		public void OnImageDrag(Point screenPoint) {
			this.screenPoint = screenPoint;
			Cursor.Current = FindTarget(screenPoint) != null ? Cursors.Hand : Cursors.No;
		}
		public bool OnImageDrop(DropImageOptions options) {
			Cursor.Current = Cursors.Default;
			Control target = FindTarget(screenPoint);
			return target != null && SetImageCore((IImageDropInfo)target, target, options);
		}
		public bool SetImageCore(IImageDropInfo target, Component component, DropImageOptions options) {
			if(target == null || component == null || options == null || options.IsEmpty) return false;
			PropertyDescriptor imageOptions = TypeDescriptor.GetProperties(component)["ImageOptions"];
			object owner = imageOptions != null ? imageOptions.GetValue(component) : component;
			if(owner == null) return false;
			PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(owner);
			return options.SvgImage != null ? SetValue(properties["SvgImage"], owner, options.SvgImage)
				: SetValue(properties["Image"], owner, options.Image);
		}
		static bool SetValue(PropertyDescriptor property, object owner, object value) {
			if(property == null || property.IsReadOnly || !property.PropertyType.IsInstanceOfType(value)) return false;
			property.SetValue(owner, value);
			return true;
		}
		static Control FindTarget(Point screenPoint) {
			Control control = null;
			foreach(Form form in Application.OpenForms.Cast<Form>().Reverse()) {
				if(form.Visible && form.Bounds.Contains(screenPoint)) {
					control = form;
					break;
				}
			}
			for(Control child = control; child != null; child = child.GetChildAtPoint(child.PointToClient(screenPoint), GetChildAtPointSkip.Invisible))
				control = child;
			while(control != null && !(control is IImageDropInfo)) control = control.Parent;
			return control;
		}
	}
}
