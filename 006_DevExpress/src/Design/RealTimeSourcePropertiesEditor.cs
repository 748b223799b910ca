/*
 * Edits a semicolon-separated string of property names on a RealTimeSource as a collection of
 * Entry rows, each picked from the ITypedList exposed by the source's DataSource. EditValue stores
 * that list in a field for the length of one edit, and the row factories pass it to every Entry.
 * RealTimeSourcePropertyNameEditor then reads the list back from the Entry to fill its
 * PropertyPicker drop-down. Rows can be added but not removed in the collection form.
 */
using DevExpress.Data;
using DevExpress.Utils.Design;
using DevExpress.Utils;
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.XtraEditors;
using System.ComponentModel.Design.Serialization;

namespace DevExpress.Design {
	public class RealTimeSourcePropertyNameEditor : System.Drawing.Design.UITypeEditor {
		public override bool IsDropDownResizable {
			get {
				return true;
			}
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.DropDown;
		}
		/// <summary>
		/// The picker needs the Entry's ITypedList. When DataSource is not an ITypedList, that list
		/// is null and the current name is returned unchanged.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object obj) {
			ITypedList properties = ((RealTimeSourcePropertiesEditor.Entry)context.Instance).List;
			if(context != null && properties != null && provider != null) {
				IWindowsFormsEditorService editorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if(editorService != null) {
					PropertyPicker editor = new PropertyPicker();
					editor.Show(editorService, properties, (string)obj, true);
					string value = editor.SelectedItemPath;
					// The new path replaces the value only when it differs from the current
					// string.
					return (((string)obj != value) ? value : obj);
				}
			}
			return obj;
		}
	}

	class RealTimeSourcePropertiesEditor : DXCollectionEditorBase {
		/// <summary>
		/// Holds the source's ITypedList only during EditValue. CreateInstance and
		/// SetEditValueToCollectionForm read it from here.
		/// </summary>
		ITypedList list;
		public RealTimeSourcePropertiesEditor()
			: base(typeof(object[])) {
		}
		public class Entry {
			string property;
			ITypedList list;
			public Entry() { }
			public Entry(ITypedList list, string val) {
				this.property = val;
				this.list = list;
			}
			[Browsable(false)]
			public ITypedList List { get { return list; } }
			[Browsable(false)]
			public string Name {
				get { return string.IsNullOrEmpty(PropertyName) ? "empty" : PropertyName; }
			}
			[DXCategory("Data"), Editor(typeof(RealTimeSourcePropertyNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
			public string PropertyName {
				get { return property; }
				set {
					property = value;
				}
			}
		}
		/// <summary>
		/// Disables removal of rows in the collection form.
		/// </summary>
		protected override bool CanRemoveInstance(object value) {
			return false;
		}
		protected override Type[] CreateNewItemTypes() {
			return new Type[] { typeof(RealTimeSourcePropertiesEditor.Entry) };
		}
		protected override object CreateInstance(Type itemType) {
			return new RealTimeSourcePropertiesEditor.Entry(list, string.Empty);
		}
		protected override bool CanSelectMultipleInstances() {
			return false;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			try {
				// The as-cast yields null for a DataSource that is not an ITypedList. Rows built
				// during this edit then offer no picker choices.
				this.list = (context.Instance as RealTimeSource).DataSource as ITypedList;
				return base.EditValue(context, provider, value);
			}
			finally {
				// Reset in finally so the list does not outlive this edit.
				this.list = null;
			}
		}
		public override object SetEditValueToCollectionForm(object editValue) {
			// A null value gives an empty form, and "A;B" gives two rows named A and B.
			if(editValue == null) return new RealTimeSourcePropertiesEditor.Entry[0];
			string[] val = ((string)editValue).Split(';');
			object[] res = new RealTimeSourcePropertiesEditor.Entry[val.Length];
			for(int i = 0; i < val.Length; i++)
				res[i] = new RealTimeSourcePropertiesEditor.Entry(list, val[i]);
			return res;
		}
		public override object SetEditValueFromCollectionForm(object editValue) {
			if(editValue == null) return string.Empty;
			RealTimeSourcePropertiesEditor.Entry[] props = (RealTimeSourcePropertiesEditor.Entry[])editValue;
			string[] vals = new string[props.Length];
			for(int i = 0; i < vals.Length; i++) {
				string propertyName = props[i].PropertyName;
				// A blank name stays null and is joined as an empty segment, so rows A, blank give
				// "A;".
				if(!String.IsNullOrEmpty(propertyName)) vals[i] = propertyName;
			}
			return string.Join(";", vals);
		}
	}
}
