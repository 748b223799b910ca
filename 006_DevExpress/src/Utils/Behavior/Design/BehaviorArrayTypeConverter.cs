/*
 * Controls how an array of behaviors looks in a property grid. The array converter shows the array
 * as a one-line count and expands it into one row per behavior, each backed by a descriptor whose
 * value is that behavior object. When the grid context exposes a Component that is a
 * BehaviorManager, each row's name also carries the site name of the component the behavior is
 * attached to. A second descriptor wraps a property of a behavior's properties object and forwards
 * its members to the wrapped descriptor, so reads, writes and resets act on that properties
 * object.
 */
using System;
using System.ComponentModel;
using System.Reflection;

namespace DevExpress.Utils.Behavior.Design {
	public class BehaviorArrayTypeConverter : ExpandableObjectConverter {
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
			Utils.Behaviors.Behavior[] behaviors = value as DevExpress.Utils.Behaviors.Behavior[];
			// Only the Behavior[]-to-string case is handled here, so an array of three behaviors
			// shows as "Behavior[3]". Every other value or destination falls through to
			// ExpandableObjectConverter.
			if(behaviors != null && destinationType == typeof(string)) {
				return String.Format("Behavior[{0}]", behaviors.Length);
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
			Utils.Behaviors.Behavior[] behaviors = value as DevExpress.Utils.Behaviors.Behavior[];
			if(behaviors == null)
				return base.GetProperties(context, value, attributes);
			// Component is found by reflection on the context's runtime type. If that type has no
			// such property, or its value is not a BehaviorManager, manager stays null and rows
			// get no name suffix.
			PropertyInfo componentProperty = context.GetType().GetProperty("Component");
			Behaviors.BehaviorManager manager = null;
			if(
				componentProperty != null)
				manager = componentProperty.GetValue(context, null) as Behaviors.BehaviorManager;
			// A new collection is built on every call, with one row per array element in array
			// order.
			PropertyDescriptorCollection properties = new PropertyDescriptorCollection(null);
			foreach(Utils.Behaviors.Behavior behavior in behaviors) {
				string additionalName = String.Empty;
				if(manager != null) {
					System.ComponentModel.IComponent component = manager.GetAttachedComponent(behavior);
					if(component != null) {
						// The attached component's site name becomes the row suffix. It stays
						// empty when no manager is known or the behavior is not attached.
						additionalName = component.Site.Name;
					}
				}
				properties.Add(new BehaviorPropertyDescriptor(behavior, additionalName));
			}
			return properties;
		}
	}
	/// <summary>
	/// Exposes one behavior as a grid row. The value is the captured behavior, whatever component
	/// the grid passes in.
	/// </summary>
	class BehaviorPropertyDescriptor : System.ComponentModel.PropertyDescriptor {
		Utils.Behaviors.Behavior behavior;
		string additionalName;
		public BehaviorPropertyDescriptor(Utils.Behaviors.Behavior behavior, string additionalName) : base(behavior.GetType().Name, null) {
			this.additionalName = additionalName;
			this.behavior = behavior;
		}
		#region implemented abstract members of PropertyDescriptor

		public override bool CanResetValue(object component) {
			// A reset is offered only when the behavior reports that it has something to
			// serialize.
			return behavior != null && behavior.ShouldSerialize();
		}

		public override Type ComponentType {
			get { return behavior.GetType(); }
		}

		public override string DisplayName {
			get {
				// The label is the same computed Name, so the grid shows the shortened type name
				// plus the optional suffix.
				return Name;
			}
		}

		public override object GetValue(object component) {
			return behavior;
		}

		public override bool IsReadOnly {
			get { return false; }
		}

		public override string Name {
			get {
				// Every "Behavior" substring is cut from the type name, and a dash is added only
				// when a suffix exists. For example, type XBehavior with suffix textEdit1 gives
				// "X-textEdit1", and with an empty suffix just "X".
				return string.Format("{0}{1}{2}", behavior.GetType().Name.Replace("Behavior", string.Empty), string.IsNullOrEmpty(additionalName) ? string.Empty : "-", additionalName);
			}
		}

		public override Type PropertyType {
			get { return behavior.GetType(); }
		}

		public override void ResetValue(object component) {
			if(behavior != null)
				behavior.Reset();
		}

		public override void SetValue(object component, object value) {
		}

		public override bool ShouldSerializeValue(object component) {
			return true;
		}

		#endregion

	}
	/// <summary>
	/// Adapts a descriptor of a BehaviorProperties member so it can sit in a grid where the
	/// component is the behavior and not its properties object.
	/// </summary>
	class BehaviorPropertiesPropertyDescriptor : System.ComponentModel.PropertyDescriptor {
		System.ComponentModel.PropertyDescriptor defaultProperty;
		Behaviors.BehaviorProperties properties;
		public BehaviorPropertiesPropertyDescriptor(Behaviors.BehaviorProperties properties, System.ComponentModel.PropertyDescriptor defaultProperty)
			: base(properties.GetType().Name, null) {
			this.defaultProperty = defaultProperty;
			this.properties = properties;
		}
		#region implemented abstract members of PropertyDescriptor

		public override bool CanResetValue(object component) {
			return defaultProperty.CanResetValue(properties);
		}

		public override Type ComponentType {
			get { return defaultProperty.ComponentType; }
		}

		public override string DisplayName {
			get { return defaultProperty.DisplayName; }
		}

		public override object GetValue(object component) {
			// The component argument is ignored, and the value is read from the captured
			// properties object, which actually owns the property.
			return defaultProperty.GetValue(properties);
		}

		public override bool IsReadOnly {
			get { return defaultProperty.IsReadOnly; }
		}

		public override string Name {
			get { return defaultProperty.Name; }
		}

		public override Type PropertyType {
			get { return defaultProperty.PropertyType; }
		}

		public override void ResetValue(object component) {
			defaultProperty.ResetValue(properties);
		}

		public override void SetValue(object component, object value) {
			// Writes likewise go to the properties object. The wrapped descriptor decides
			// conversion and validation.
			defaultProperty.SetValue(properties, value);
		}

		public override bool ShouldSerializeValue(object component) {
			return defaultProperty.ShouldSerializeValue(properties);
		}

		public override object GetEditor(Type editorBaseType) {
			return defaultProperty.GetEditor(editorBaseType);
		}

		public override System.ComponentModel.AttributeCollection Attributes {
			get { return defaultProperty.Attributes; }
		}

		public override void AddValueChanged(object component, EventHandler handler) {
			defaultProperty.AddValueChanged(component, handler);
		}

		public override string Category {
			get { return defaultProperty.Category; }
		}

		public override System.ComponentModel.TypeConverter Converter {
			get { return defaultProperty.Converter; }
		}

		public override PropertyDescriptorCollection GetChildProperties(object instance, System.Attribute[] filter) {
			return defaultProperty.GetChildProperties(instance, filter);
		}
		#endregion

	}
}
