/*
 * Serves as a designer type converter offering a drop-down list of control types for a document.
 * GetStandardValues gathers types from the discovery service and the solution, filters them
 * through IsValidType and stores them in typesCache, keyed by short name. ConvertTo shows a Type
 * as its Name, or null as "(none)". ConvertFrom maps the text back, first through that cache and
 * then through GetType. A name picked before any GetStandardValues call can be resolved only by
 * the fallback.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using DevExpress.XtraBars.Docking2010.Views;
using DevExpress.XtraBars.Docking2010;
using DevExpress.Data.Internal;
using DevExpress.Design;
using DevExpress.Data.Utils;
using DevExpress.XtraEditors.DXErrorProvider;
namespace DevExpress.XtraBars.Design {
	public class DocumentControlTypeConverter : TypeListConverter {
		public const string None = "(none)";
		/// <summary>
		/// Maps each short type name to a type, as filled by the last GetStandardValues call; it is
		/// null until that call runs.
		/// </summary>
		SortedList<string, Type> typesCache;
		public DocumentControlTypeConverter() : base(new Type[0]) { }
		protected bool IsValidType(Type type, string rootTypeName, string projectAssemblyName, bool mdiMode) {
			// Abstract types and open generic types are never offered.
			if(type == null || type.IsAbstract || type.ContainsGenericParameters)
				return false;
			// When the root designed class resolves to an assembly, only types from that assembly
			// pass. When it does not resolve, the name is null and no assembly filter applies.
			if(!string.IsNullOrEmpty(projectAssemblyName) && type.Assembly.FullName != projectAssemblyName)
				return false;
			// The class being designed is never offered as its own document control.
			if(type.FullName == rootTypeName)
				return false;
			// UserControl subclasses always qualify; Form subclasses qualify only in MDI mode.
			if(typeof(UserControl).IsAssignableFrom(type)){
				return true;
			} else if(mdiMode && typeof(Form).IsAssignableFrom(type)) {
				return true;
			}
			return false;
		}
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context) {
			SortedList<string, Type> types = new SortedList<string, Type>();
			// The "(none)" entry maps to null; keys are ordered by the default string comparer.
			types.Add(None, null);
			try {
				Assembly projectAssembly = GetProjectAssembly(context);
				bool mdiMode = GetIsMdiMode(context);
				string rootTypeName = context?.GetService<IDesignerHost>()?.RootComponentClassName;
				foreach(Type type in GetAllTypes(context)) {
					if(!type.IsPublic || type.IsValueType)
						continue;
					if(type.IsInterface)
						continue;
					if(!IsValidType(type, rootTypeName, projectAssembly?.FullName, mdiMode))
						continue;
					string typeName = type.Name;
					// Keys are short names, so when two types share a Name, only the first one
					// found is kept. GetAllTypes lists discovery-service types before solution
					// types.
					if(!types.ContainsKey(typeName)) {
						types.Add(typeName, type);
					}
				}
			}
			catch(Exception ex) {
				// Any failure is shown through IUIService when one is available. The entries
				// collected so far, at least "(none)", are still cached and returned.
				IUIService uiService = (IUIService)context?.GetService(typeof(IUIService));
				uiService?.ShowError(ex);
			}
			this.typesCache = types;
			return new StandardValuesCollection(types.Values.ToArray());
		}
		Assembly GetProjectAssembly(ITypeDescriptorContext context) {
			IDesignerHost dh = context?.GetService<IDesignerHost>();
			ITypeResolutionService resolutionService = context?.GetService<ITypeResolutionService>();
			if(dh != null && resolutionService != null) {
				Type t = resolutionService.GetType(dh.RootComponentClassName, false);
				if(t == null)
					return null;
				return t.Assembly;
			}
			return null;
		}
		bool GetIsMdiMode(ITypeDescriptorContext context) {
			// MDI mode holds only when the edited instance is a BaseDocument whose manager has a
			// non-null MdiParent.
			DocumentManager manager = (context?.Instance as BaseDocument)?.Manager;
			return manager?.MdiParent != null;
		}
		protected internal static IEnumerable<Type> GetAllTypes(ITypeDescriptorContext context) {
			ITypeDiscoveryService discoveryService = (ITypeDiscoveryService)context.GetService(typeof(ITypeDiscoveryService));
			// The true argument excludes global assembly cache types; without a discovery service,
			// only solution types are used.
			IEnumerable<Type> libTypes = discoveryService != null ? discoveryService.GetTypes(typeof(object), true).OfType<Type>() : Enumerable.Empty<Type>();
			IEnumerable<Type> solutionTypes = TypesHelper.GetTypesFromSolution(context);
			return libTypes.Concat(solutionTypes);
		}
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
			if(destinationType == typeof(string)) {
				return true;
			} else {
				return base.CanConvertTo(context, destinationType);
			}
		}
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object val, Type destType) {
			if(destType == typeof(string)) {
				if(val == null) {
					return None;
				} 
				if(val is Type) {
					return ((Type)val).Name;
				}
			}
			return base.ConvertTo(context, culture, val, destType);
		}
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object val) {
			string strValue = val as string;
			if(strValue != null) {
				// "(none)" is handled before the cache lookup, so it yields null.
				if(strValue == None) {
					return null;
				}
				Type type;
				// The cache holds only names listed by the last GetStandardValues call. Other
				// names go to GetType, and unresolved or non-string values go to the base
				// converter.
				if(typesCache != null && typesCache.TryGetValue(strValue, out type))
					return type;
				type = GetType(context, strValue);
				if(type != null)
					return type;
			}
			return base.ConvertFrom(context, culture, val);
		}
		protected virtual Type GetType(ITypeDescriptorContext context, string typeName) { 
			return SafeTypeResolver.GetKnownUserType(typeName, false);
		}
	}
}
