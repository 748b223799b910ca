using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;

namespace DevExpress.Utils.MVVM.Design {
	/// <summary>
	/// Converts a Type property (a view model, model or metric type picked in the designer) to and
	/// from its full name; the drop-down lists the project's types that CanHideType keeps. A name
	/// that names no type is refused.
	/// </summary>
	public class ViewModelSourceObjectTypeConverter : TypeConverter {
		public const string NoneText = "(none)";
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) {
			return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
		}
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
			return destinationType == typeof(string) || base.CanConvertTo(context, destinationType);
		}
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value) {
			string name = value as string;
			if(name == null) return base.ConvertFrom(context, culture, value);
			name = name.Trim();
			if(name.Length == 0 || name == NoneText) return null;
			Type type = ResolveType(context, name);
			if(type == null) throw new FormatException(string.Format("The type '{0}' is not found.", name));
			return type;
		}
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
			if(destinationType == typeof(string)) {
				Type type = value as Type;
				if(value == null) return NoneText;
				if(type != null) return type.FullName;
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return true; }
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context) {
			List<Type> types = GetAllTypes(context, t => !CanHideType(t)).OrderBy(t => t.FullName, StringComparer.Ordinal).ToList();
			types.Insert(0, null);
			return new StandardValuesCollection(types);
		}
		/// <summary>
		/// Whether a type is left out of the list: types of no namespace and the compiler's and
		/// designer's own types are.
		/// </summary>
		public virtual bool CanHideType(Type type) {
			return type.Namespace == null || IsSpecialName(type.Namespace, type.Name);
		}
		/// <summary>
		/// The names that are not the project's own classes: compiler-generated ones and the
		/// generated Properties classes (resources and settings).
		/// </summary>
		protected static bool IsSpecialName(string ns, string name) {
			if(string.IsNullOrEmpty(name) || name.IndexOf('<') >= 0 || name.IndexOf('$') >= 0) return true;
			return ns != null && (ns == "Properties" || ns.EndsWith(".Properties", StringComparison.Ordinal) || ns == "My" || ns.EndsWith(".My", StringComparison.Ordinal));
		}
		/// <summary>
		/// The namespace of the class being designed (the designer host's root component class).
		/// </summary>
		public static string GetRootNamespace(ITypeDescriptorContext context) {
			IDesignerHost host = context?.GetService(typeof(IDesignerHost)) as IDesignerHost;
			string className = host?.RootComponentClassName;
			if(string.IsNullOrEmpty(className)) return null;
			int dot = className.LastIndexOf('.');
			return dot < 0 ? string.Empty : className.Substring(0, dot);
		}
		/// <summary>
		/// The project's types: those the host's type discovery service finds, else the types of
		/// the assembly of the component edited. A filter, when given, keeps the types it accepts.
		/// </summary>
		public static IEnumerable<Type> GetAllTypes(ITypeDescriptorContext context, Func<Type, bool> filter) {
			IEnumerable<Type> types;
			ITypeDiscoveryService discovery = context?.GetService(typeof(ITypeDiscoveryService)) as ITypeDiscoveryService;
			if(discovery != null)
				types = discovery.GetTypes(typeof(object), true).OfType<Type>();
			else {
				object instance = context?.Instance;
				types = instance == null ? Enumerable.Empty<Type>() : DevExpress.Design.Metadata.AvailableTypes.Safe(instance.GetType().Assembly).Where(t => t != null);
			}
			return filter == null ? types.ToList() : types.Where(filter).ToList();
		}
		static Type ResolveType(ITypeDescriptorContext context, string name) {
			ITypeResolutionService resolver = context?.GetService(typeof(ITypeResolutionService)) as ITypeResolutionService;
			Type type = resolver?.GetType(name, false) ?? Type.GetType(name, false);
			if(type != null) return type;
			type = GetAllTypes(context, t => t.FullName == name).FirstOrDefault();
			return type ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(name, false)).FirstOrDefault(t => t != null);
		}
	}
}
