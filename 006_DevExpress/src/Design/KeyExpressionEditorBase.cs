/*
 * Drop-down editor for a key expression: a semicolon-separated list of property names of the
 * component's element type. It reads the current value, lists the element type's browsable,
 * non-collection properties as check boxes with the current keys ticked, shows the list in the
 * property grid's drop-down, and returns the ticked names joined again. Subclasses only supply the
 * name of the component property that holds the element type.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Linq;

using DevExpress.Data.Browsing;
using DevExpress.Data.Browsing.Design;
using System.ComponentModel.Design;

namespace DevExpress.Design {
	public abstract class KeyExpressionEditorBase : UITypeEditor {
		protected abstract string ElementTypePropertyName { get; }
		public override bool IsDropDownResizable { get { return true; } }
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.DropDown;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			// Without a provider, a context or an edited instance there is nothing to look the
			// element type up on, so the value is returned unchanged.
			if(provider != null && context != null && context.Instance != null) {
				IWindowsFormsEditorService service = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if(service != null) {
					using(CheckedListBox lb = new CheckedListBox()) {
						lb.BorderStyle = BorderStyle.None;
						lb.CheckOnClick = true;
						string str = value as string;
						// For example, "Id;;Name" gives ["Id", "Name"], and null or "" gives an
						// empty array, so nothing starts ticked.
						string[] items = string.IsNullOrEmpty(str) ? (new string[0]) : str.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
						PropertyDescriptorCollection props = GetProperties(GetElementType(context.Instance));
						foreach(PropertyDescriptor prop in props) {
							if(prop.IsBrowsable && !IsListMember(prop)) {
								// A stored key whose name matches no listed property has no check
								// box, so it is dropped from the value that comes back.
								bool isChecked = Array.IndexOf(items, prop.Name) != -1;
								lb.Items.Add(prop.Name, isChecked);
							}
						}
						service.DropDownControl(lb);
						// Ticked names are joined in list order, not in their old order; with
						// nothing ticked the result is "". Example: value "Name;Id" and properties
						// Id, Name, Orders (a list) show Id and Name ticked, Orders hidden, and
						// return "Id;Name".
						value = string.Join(";", lb.CheckedItems.OfType<string>());
					}
				}
			}
			return value;
		}
		static bool IsListMember(PropertyDescriptor property) {
			// String and byte[] implement IEnumerable, but they are single values that can serve
			// as keys, so they are tested first and kept.
			if(typeof(byte[]).IsAssignableFrom(property.PropertyType)) return false;
			if(typeof(string).IsAssignableFrom(property.PropertyType)) return false;
			if(typeof(System.Collections.IEnumerable).IsAssignableFrom(property.PropertyType)) return true;
			if(typeof(System.Collections.IList).IsAssignableFrom(property.PropertyType)) return true;
			return false;
		}
		static PropertyDescriptorCollection GetProperties(object dataSource) {
			var helper = new DataBrowserHelper(true);
			return helper.GetListItemProperties(dataSource);
		}
		protected virtual Type GetElementType(object component) {
			// Reads the Type held in the component property named by ElementTypePropertyName.
			return DesignerHelper.GetPropertyValue<Type>(component, ElementTypePropertyName);
		}
	}
}
