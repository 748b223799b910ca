/*
 * Lets the designer edit a semicolon-separated string of property names as a collection of Entry
 * objects, each chosen from the properties of the source's element type.
 * ODataServerModeSourcePropertiesEditor.EditValue loads the property descriptors of the edited
 * ODataServerModeSource or ODataInstantFeedbackSource into a field. CreateInstance and
 * SetEditValueToCollectionForm pass that field to every Entry they build. Each Entry's
 * PropertyName is edited by ODataServerModeSourcePropertyNameEditor, which reads the descriptor
 * list back from the Entry and offers it in a PropertyPicker drop-down. The field is set only
 * while one EditValue call runs.
 */
using DevExpress.Data.ODataLinq;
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
	public class ODataServerModeSourcePropertyNameEditor : System.Drawing.Design.UITypeEditor {
		public override bool IsDropDownResizable {
			get {
				return true;
			}
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.DropDown;
		}
		/// <summary>
		/// Shows the picker over the Entry's descriptor list with the current name preselected. If
		/// the context, the list, the provider or the editor service is missing, the value comes
		/// back unchanged.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object obj) {
			PropertyDescriptorCollection properties = ((ODataServerModeSourcePropertiesEditor.Entry)context.Instance).List;
			if(context != null && properties != null && provider != null) {
				IWindowsFormsEditorService editorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				if(editorService != null) {
					PropertyPicker editor = new PropertyPicker();
					editor.Show(editorService, properties, (string)obj, true);
					string value = editor.SelectedItemPath;
					// The picked path is returned only when it differs from the current string;
					// otherwise the original object is handed back as is.
					return (((string)obj != value) ? value : obj);
				}
			}
			return obj;
		}
	}

	class ODataServerModeSourcePropertiesEditor : DXCollectionEditorBase {
		public ODataServerModeSourcePropertiesEditor()
			: base(typeof(object[])) {
		}
		/// <summary>
		/// One row of the collection form: a property name plus the descriptor list that its name
		/// picker offers.
		/// </summary>
		public class Entry {
			string property;
			PropertyDescriptorCollection list;
			public Entry() { }
			public Entry(PropertyDescriptorCollection list, string val) {
				this.property = val;
				this.list = list;
			}
			[Browsable(false)]
			public PropertyDescriptorCollection List { get { return list; } }
			[Browsable(false)]
			public string Name {
				get { return string.IsNullOrEmpty(PropertyName) ? "empty" : PropertyName; }
			}
			[DXCategory("Data"), Editor(typeof(ODataServerModeSourcePropertyNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
			public string PropertyName {
				get { return property; }
				set {
					property = value;
				}
			}
		}
		protected override Type[] CreateNewItemTypes() {
			return new Type[] { typeof(ODataServerModeSourcePropertiesEditor.Entry) };
		}
		/// <summary>
		/// New rows share the descriptor list loaded by EditValue and start with an empty name,
		/// which Name shows as "empty".
		/// </summary>
		protected override object CreateInstance(Type itemType) {
			return new ODataServerModeSourcePropertiesEditor.Entry(items, string.Empty);
		}
		protected override bool CanSelectMultipleInstances() {
			return false;
		}
		PropertyDescriptorCollection items;
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			try {
				// Descriptors come from ElementType for a server mode source and from
				// DesignTimeElementType otherwise.
				if(context.Instance as ODataServerModeSource != null)
					this.items = ListBindingHelper.GetListItemProperties(((ODataServerModeSource)context.Instance).ElementType);
				else
					this.items = ListBindingHelper.GetListItemProperties((context.Instance as ODataInstantFeedbackSource).DesignTimeElementType);
				return base.EditValue(context, provider, value);
			}
			finally {
				// Cleared in finally so that a later edit of another component cannot pick up this
				// component's descriptor list.
				this.items = null;
			}
		}
		public override object SetEditValueToCollectionForm(object editValue) {
			// A null value opens the form with no rows. Otherwise "Id;Name" splits into two
			// entries, and an empty string still gives one entry with an empty name.
			if(editValue == null) return new ODataServerModeSourcePropertiesEditor.Entry[0];
			string[] val = ((string)editValue).Split(';');
			object[] res = new ODataServerModeSourcePropertiesEditor.Entry[val.Length];
			for(int i = 0; i < val.Length; i++)
				res[i] = new ODataServerModeSourcePropertiesEditor.Entry(this.items, val[i]);
			return res;
		}
		public override object SetEditValueFromCollectionForm(object editValue) {
			if(editValue == null) return string.Empty;
			ODataServerModeSourcePropertiesEditor.Entry[] props = (ODataServerModeSourcePropertiesEditor.Entry[])editValue;
			string[] vals = new string[props.Length];
			for(int i = 0; i < vals.Length; i++) {
				string propertyName = props[i].PropertyName;
				// A blank name leaves its slot null, which string.Join writes as nothing, so
				// entries Id, blank, Name give "Id;;Name" and the position is kept.
				if(!String.IsNullOrEmpty(propertyName)) vals[i] = propertyName;
			}
			return string.Join(";", vals);
		}
	}
}
