/*
 * Lets behaviors be written as code and shown in property grids. For code serialization a behavior
 * becomes an InstanceDescriptor. The converter first looks on the Type at index 0 of the
 * serializer parameters for a public static Create overload that accepts the index-1 value
 * followed by the property values at index 2. If none fits, it falls back to Behavior.Create with
 * the raw parameter array. For strings it uses the converter of the behavior's non-public
 * Properties object. For grid rows it lists that object's browsable properties, filtered by the
 * source type's DefaultFilter and wrapped so edits land on the properties object.
 */
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Design;
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Linq;
using System.Collections.Generic;
using DevExpress.Utils.Behaviors.Common;

namespace DevExpress.Utils.Behavior.Design {
	public class BehaviorTypeConverter : ExpandableObjectConverter {
		/// <summary>
		/// The reflection lookups run once per type and are shared by every conversion. Properties
		/// is read even though it is non-public.
		/// </summary>
		static readonly MethodInfo CreateBehaviorMethod = typeof(DevExpress.Utils.Behaviors.Behavior).GetMethod("Create", BindingFlags.Public | BindingFlags.Static);
		static readonly PropertyInfo PropertiesProperty = typeof(DevExpress.Utils.Behaviors.Behavior).GetProperty("Properties", BindingFlags.NonPublic | BindingFlags.Instance);
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
			// Only InstanceDescriptor is advertised, although ConvertTo also handles string.
			return destinationType == typeof(InstanceDescriptor);
		}
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
			if(destinationType == typeof(InstanceDescriptor)) {
				Behaviors.Behavior behavior = value as DevExpress.Utils.Behaviors.Behavior;
				if(behavior != null) {
					object[] parameters = behavior.GetSerializerParameters();
					object[] createMethodParameters;
					MethodInfo mInfo = GetCreateMethod(parameters, out createMethodParameters);
					if(mInfo != null)
						return new InstanceDescriptor(mInfo, createMethodParameters);
					return new InstanceDescriptor(CreateBehaviorMethod, parameters);
				}
			}
			if(destinationType == typeof(string)) {
				var behavior = value as DevExpress.Utils.Behaviors.Behavior;
				if(behavior != null) {
					var properties = PropertiesProperty.GetValue(behavior, null) as BehaviorProperties;
					var converter = TypeDescriptor.GetConverter(properties);
					return converter.ConvertTo(context, culture, properties, destinationType);
				}
			}
			// Non-behavior values and any other destination type reach this throw.
			throw new NotSupportedException();
		}
		static MethodInfo GetCreateMethod(object[] parameters, out object[] createMethodParameters) {
			// Builds the argument list from the parameters. For example, [T, S, {a, b}] gives the
			// arguments {S, a, b} and a search for Create methods on T.
			var propertiesParameters = ((object[])parameters[2]);
			createMethodParameters = new object[propertiesParameters.Length + 1];
			createMethodParameters[0] = parameters[1];
			Type behaviorSourceType = (Type)parameters[0];
			Array.Copy(propertiesParameters, 0, createMethodParameters, 1, propertiesParameters.Length);
			// The first overload, in reflection order, that the binder accepts wins.
			foreach(var mInfo in behaviorSourceType.GetMember("Create", MemberTypes.Method, BindingFlags.Public | BindingFlags.Static)) {
				var binder = new CreateMethodBinder((MethodInfo)mInfo);
				if(binder.Match(createMethodParameters))
					return binder.Method;
			}
			return null;
		}
		sealed class CreateMethodBinder : IEqualityComparer<object> {
			public readonly MethodInfo Method;
			readonly ParameterInfo[] MethodParameters;
			public CreateMethodBinder(MethodInfo mInfo) {
				this.Method = mInfo;
				this.MethodParameters = mInfo.GetParameters();
			}
			public bool Match(object[] parameters) {
				// Match first tries the full parameter list, then drops optional parameters one at
				// a time down to a length of zero. For example, Create(Type s, int a, int b = 0)
				// with arguments {S, 5} fails at length 3 on count, then matches at length 2 once
				// b is dropped.
				int length = MethodParameters.Length;
				IEnumerable<Type> paramTypes = GetParameterTypes(length);
				while(true) {
					if(parameters.SequenceEqual(paramTypes, this))
						return true;
					if(length-- <= 0)
						break;
					paramTypes = GetParameterTypes(length);
				}
				return false;
			}
			IEnumerable<Type> GetParameterTypes(int length) {
				// Required parameters are always kept, while an optional parameter is kept only if
				// its index is below length.
				return MethodParameters.Where((p, index) => !p.IsOptional || index < length).Select(p => p.ParameterType);
			}
			bool IEqualityComparer<object>.Equals(object parameter, object type) {
				// A null argument matches only a parameter type whose IsClass is true, so a null
				// never fits a value-type parameter.
				if(parameter == null)
					return ((Type)type).IsClass;
				// A non-null argument matches when its runtime type can be assigned to the
				// parameter type, so a derived instance fits a base-class parameter.
				return ((Type)type).IsAssignableFrom(parameter.GetType());
			}
			int IEqualityComparer<object>.GetHashCode(object obj) {
				// The interface requires this member, but SequenceEqual uses only Equals.
				return obj == null ? 0 : obj.GetHashCode();
			}
		}
		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
			var behavior = value as DevExpress.Utils.Behaviors.Behavior;
			if(behavior == null)
				return base.GetProperties(context, value, attributes);
			var behaviorProperties = PropertiesProperty.GetValue(behavior, null) as BehaviorProperties;
			PropertyDescriptorCollection defaultProperties = TypeDescriptor.GetProperties(behaviorProperties);
			PropertyDescriptorCollection filteredProperties = new PropertyDescriptorCollection(null);
			// Filtering is keyed on the Type at index 1 of the serializer parameters.
			Type sourceType = (Type)behavior.GetSerializerParameters()[1];
			foreach(PropertyDescriptor defaultProperty in defaultProperties) {
				// A row is added only if the property is browsable and the source type's filter
				// allows showing it.
				if(defaultProperty.IsBrowsable && ShowProperty(sourceType, behaviorProperties, defaultProperty.Name))
					filteredProperties.Add(new BehaviorPropertiesPropertyDescriptor(behaviorProperties, defaultProperty));
			}
			return filteredProperties;
		}
		public static bool AllowProperty(Behaviors.Behavior behavior, string propertyName) {
			Type sourceType = (Type)behavior.GetSerializerParameters()[1];
			var properties = PropertiesProperty.GetValue(behavior, null) as BehaviorProperties;
			IBehaviorPropertiesFilter filter = GetDefaultFilter(sourceType);
			// With no filter, every property is allowed.
			return filter == null || filter.AllowProperty(properties, propertyName);
		}
		public static bool ShowProperty(Type behaviorSourceType, BehaviorProperties properties, string propertyName) {
			IBehaviorPropertiesFilter filter = GetDefaultFilter(behaviorSourceType);
			return filter == null || filter.ShowProperty(properties, propertyName);
		}
		static IBehaviorPropertiesFilter GetDefaultFilter(Type behaviorSourceType) {
			// Looks for a public static, non-indexed DefaultFilter property typed
			// IBehaviorPropertiesFilter. A null source type or a missing property gives no filter.
			var pInfo = behaviorSourceType == null ? null : behaviorSourceType.GetProperty("DefaultFilter", BindingFlags.Public | BindingFlags.Static, null, typeof(IBehaviorPropertiesFilter), Type.EmptyTypes, null);
			return pInfo == null ? null : pInfo.GetValue(null, null) as DevExpress.Utils.Behaviors.IBehaviorPropertiesFilter;
		}
	}
}
