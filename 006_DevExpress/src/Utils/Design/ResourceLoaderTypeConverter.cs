/*
 * Type converter that offers a sorted drop-down of type full names found by the designer's
 * ITypeDiscoveryService, with "(none)" standing for null. GetStandardValues rebuilds typesCache
 * from discovery. ConvertFrom resolves a typed name first through that cache, then through
 * SafeTypeResolver, then through the base converter. ConvertTo turns a Type back into its full
 * name, so the two conversions round-trip.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Linq;
using System.Windows.Forms.Design;
using DevExpress.Data.Internal;

namespace DevExpress.Utils.Design {
	public class ResourceLoaderTypeConverter : TypeListConverter {
		public const string None = "(none)";
		public ResourceLoaderTypeConverter() : base(new Type[0]) { }
		/// <summary>
		/// False lets the user type a type name that is not in the list.
		/// </summary>
		public override bool GetStandardValuesExclusive(ITypeDescriptorContext context) {
			return false;
		}
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context) {
			var typesCache = new SortedList<string, Type>();
			typesCache.Add(None, null);
			try {
				var rootNS = GetRootNamespace(context);
				foreach (var type in GetAllTypes(context)) {
					// Keeps only public, non-sealed classes without open generic parameters.
					if(type.IsPublic && !type.IsValueType && !type.IsSealed
						&& !type.IsInterface && !type.ContainsGenericParameters) {
						// Skips a type only when it is a Control or Component and its namespace
						// starts with "System.Data.Entity.". Every other type that passed the
						// first filter is kept.
						if(!((!typeof(System.Windows.Forms.Control).IsAssignableFrom(type)
							&& !typeof(System.ComponentModel.Component).IsAssignableFrom(type))
							|| type.Namespace == null || !type.Namespace.StartsWith("System.Data.Entity.")))
							continue;
						var fullName = type.FullName;
						// The first type found for a full name wins; later duplicates are dropped.
						if(!typesCache.ContainsKey(fullName))
							typesCache.Add(fullName, type);
					}
				}
			} catch (Exception ex) {
				var uiService = (IUIService)context.GetService(typeof(IUIService));
				if(uiService != null) {
					uiService.ShowError(ex);
				}
			}
			// Any exception from discovery is shown through IUIService if that service exists, and
			// whatever was collected before it is still cached and returned, at least "(none)".
			this.typesCache = typesCache;
			return new StandardValuesCollection(typesCache.Values.ToArray());
		}
		static string GetRootNamespace(ITypeDescriptorContext context) {
			var name = string.Empty;
			var host = context.Container as IDesignerHost;
			if(host != null && host.RootComponent != null) {
				name = GetRooNamespace(host);
			}
			return name;
		}
		/// <summary>
		/// Returns everything before the last dot, e.g. "App.Forms.MainForm" gives "App.Forms".
		/// </summary>
		static string GetRooNamespace(IDesignerHost host) {
			return host.RootComponentClassName.Substring(0, host.RootComponentClassName.LastIndexOf('.'));
		}
		static IEnumerable<Type> GetAllTypes(ITypeDescriptorContext context) {
			var discoveryService = (ITypeDiscoveryService)context.GetService(typeof(ITypeDiscoveryService));
			if(discoveryService == null) return Enumerable.Empty<Type>();
			return discoveryService.GetTypes(typeof(object), true).OfType<Type>();
		}
		SortedList<string, Type> typesCache;
		/// <summary>
		/// "(none)" converts to null. Example: "MyApp.Loader" returns the cached Type if the last
		/// GetStandardValues call found it; otherwise SafeTypeResolver is tried.
		/// </summary>
		public override Object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, Object val) {
			var resourceName = val as string;
			if(resourceName != null) {
				if(resourceName == None)
					return null;
				Type cachedType;
				if(typesCache != null && typesCache.TryGetValue(resourceName, out cachedType))
					return cachedType;
				var type = SafeTypeResolver.GetKnownUserType(resourceName, false);
				if(type != null)
					return type;
			}
			return base.ConvertFrom(context, culture, val);
		}
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
			if(destinationType == typeof(string))
				return true;
			return base.CanConvertTo(context, destinationType);
		}
		/// <summary>
		/// null becomes "(none)" and a Type becomes its FullName; other values go to the base
		/// converter.
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object val, Type destType) {
			if(destType == typeof(string)) {
				if(val == null)
					return None;
				if(val is Type)
					return ((Type)val).FullName;
			}
			return base.ConvertTo(context, culture, val, destType);
		}
	}
}
