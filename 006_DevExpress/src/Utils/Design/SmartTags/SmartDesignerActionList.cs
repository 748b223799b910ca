using System;
using System.ComponentModel;

namespace DevExpress.Utils.Design.SmartTags {
	/// <summary>
	/// The editor a smart-tag panel line builds for a property.
	/// </summary>
	public enum SmartTagUiEditorType {
		None, ImageEditor, ModalEditor, SingleSelectionEditor, ObjectSelectionEditor, MultilineStringEditor,
		AttributesEditor, ImageIndexesEditor, ImageKeysEditor, Custom
	}
	/// <summary>
	/// Smart-tag lines that show properties of another object: such a line's descriptor is a
	/// SmartDesignerPropertyDescriptor, which reads and writes that object (Instance), not the
	/// action list. The panel checks for it; no 006 list makes such lines.
	/// </summary>
	public class SmartDesignerActionList {
		public class SmartDesignerPropertyDescriptor : PropertyDescriptor {
			readonly PropertyDescriptor source;
			public SmartDesignerPropertyDescriptor(PropertyDescriptor source, object instance) : base(source) {
				this.source = source;
				Instance = instance;
			}
			public object Instance { get; private set; }
			public override Type ComponentType { get { return source.ComponentType; } }
			public override bool IsReadOnly { get { return source.IsReadOnly; } }
			public override Type PropertyType { get { return source.PropertyType; } }
			public override bool CanResetValue(object component) { return source.CanResetValue(Instance); }
			public override object GetValue(object component) { return source.GetValue(Instance); }
			public override void ResetValue(object component) { source.ResetValue(Instance); }
			public override void SetValue(object component, object value) { source.SetValue(Instance, value); }
			public override bool ShouldSerializeValue(object component) { return source.ShouldSerializeValue(Instance); }
		}
	}
}
