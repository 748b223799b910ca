/*
 * Collection editor for UnboundSourceProperty items that gives each new unnamed item a generated
 * name. The counter belongs to the editor instance, so the first unnamed item becomes "Property0",
 * the next "Property1", and so on.
 */
using System;
using DevExpress.Utils.Design;
using DevExpress.Data;
using DevExpress.Utils.Base;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
namespace DevExpress.Design {
	class UnboundSourcePropertiesEditor : DXCollectionEditorBase {
		int propertyNameCounter;
		public UnboundSourcePropertiesEditor(Type type) : base(type) { }
		protected override Type[] CreateNewItemTypes() {
			return new Type[] { typeof(UnboundSourceProperty) };
		}
		protected override bool CanSelectMultipleInstances() {
			return false;
		}
		protected override object CreateInstance(Type itemType) {
			UnboundSourceProperty result = (UnboundSourceProperty)base.CreateInstance(itemType);
			// A name already set by the base factory is kept, and the counter advances only when a
			// name is generated.
			if(String.IsNullOrEmpty(result.Name)) {
				result.Name = string.Format("Property{0}", propertyNameCounter++);
			}
			return result;
		}
	}
}
