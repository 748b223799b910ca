using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design.SmartTags {
	/// <summary>
	/// The editor a smart-tag panel line builds for a property.
	/// </summary>
	public enum SmartTagUiEditorType {
		None, ImageEditor, ModalEditor, SingleSelectionEditor, ObjectSelectionEditor, MultilineStringEditor,
		AttributesEditor, ImageIndexesEditor, ImageKeysEditor, Custom
	}
	/// <summary>
	/// An action list that shows properties of another object (Instance) in a smart tag: each
	/// property item is backed by a SmartDesignerPropertyDescriptor, which reads and writes the
	/// instance, not the list.
	/// </summary>
	public class SmartDesignerActionList : DesignerActionList {
		readonly object instance;
		readonly List<DesignerActionItem> items = new List<DesignerActionItem>();
		public SmartDesignerActionList(IComponent component, object instance) : base(component) {
			this.instance = instance ?? component;
		}
		public object Instance { get { return instance; } }
		public void AddProperty(string propertyName, string displayName, string category) {
			items.Add(new DesignerActionPropertyItem(propertyName, displayName, category));
		}
		public void AddMethod(string memberName, string displayName, string category) {
			items.Add(new DesignerActionMethodItem(this, memberName, displayName, category));
		}
		public override DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection result = new DesignerActionItemCollection();
			foreach(DesignerActionItem item in items)
				result.Add(item);
			return result;
		}
		/// <summary>
		/// The descriptors of the instance's properties, wrapped so that the panel edits the
		/// instance.
		/// </summary>
		public PropertyDescriptorCollection GetProperties() {
			List<PropertyDescriptor> result = new List<PropertyDescriptor>();
			foreach(PropertyDescriptor pd in TypeDescriptor.GetProperties(instance))
				result.Add(new SmartDesignerPropertyDescriptor(pd, instance));
			return new PropertyDescriptorCollection(result.ToArray());
		}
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
