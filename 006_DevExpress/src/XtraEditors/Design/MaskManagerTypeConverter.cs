/*
 * Lets the property grid show and choose mask manager types by display name. GetStandardValues
 * collects type infos for the registered managers plus any public MaskManager subclasses found
 * through the design context. It keys them by their string form in a sorted list with a "(none)"
 * entry, caches the list, and filters it by compatibility with the instance's default manager
 * types. ConvertFrom first looks the name up in that cache; on a miss it resolves the type through
 * a chain of lookups, registers it, and caches its infos. ConvertTo maps null and any value that
 * is not a type info to "(none)".
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms.Design;
using DevExpress.Data;
using DevExpress.Data.Internal;
using DevExpress.Data.Mask;
using DevExpress.Utils.MVVM.Design;
using DevExpress.XtraEditors.Mask;
using DevExpress.Design;
namespace DevExpress.XtraEditors.Design {
    public class MaskManagerTypeConverter : TypeConverter {
        /// <summary>
        /// Name-to-info map shared with ConvertFrom. It stays null until GetStandardValues runs or
        /// ConvertFrom registers a new type, and each GetStandardValues call replaces it.
        /// </summary>
        SortedList<string, DevExpress.Data.Mask.MaskManager.TypeInfo> typesCache;
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) {
            return destinationType == typeof(string);
        }
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
            // "(none)" means no manager in both directions, because ConvertFrom turns it back into
            // null.
            if(destinationType == typeof(string)) {
                if(value == null)
                    return "(none)";
                if(value is DevExpress.Data.Mask.MaskManager.TypeInfo)
                    return value.ToString();
            }
            return "(none)";
        }
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) {
            return sourceType == typeof(string);
        }
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value) {
            // Checked before the cache, so "(none)" is never passed to type resolution.
            if(object.Equals(value, "(none)")) return null;
            string str = value as string;
            if(!string.IsNullOrEmpty(str)) {
                DevExpress.Data.Mask.MaskManager.TypeInfo typeInfo;
                if(typesCache != null && typesCache.TryGetValue(str, out typeInfo))
                    return typeInfo;
                // The resolvers are tried in order and the first non-null type is used; if every
                // one fails, the method returns null.
                Type type = SafeTypeResolver.GetKnownUserType(str, false)
                                    ?? TypesHelper.GetTypeFromResolutionService(context, str)
                                    ?? TypesHelper.GetTypeFromRootNamespace(context, str)
                                    ?? TypesHelper.GetTypeFromRootAssembly(context, str)
                                    ?? TypesHelper.GetTypeFromSolutionAssembly(context, str);
                if(type != null) {
                    // Add returning false means the type was already registered; nothing new is
                    // cached in that case, and null is returned even though the type resolved.
                    var registeredTypes = DevExpress.Data.Mask.MaskManager.GetRegisteredTypes() as HashSet<Type>;
                    if(registeredTypes.Add(type)) {
                        if(typesCache == null)
                            typesCache = new SortedList<string, DevExpress.Data.Mask.MaskManager.TypeInfo>();
                        RegisterTypeInfos(typesCache, MaskManager.RegisteredTypeInfos(type));
                        // Succeeds only if one of the new type's info strings equals the given
                        // name exactly; otherwise the result is null.
                        if(typesCache != null && typesCache.TryGetValue(str, out typeInfo))
                            return typeInfo;
                    }
                }
            }
            return null;
        }
        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context) {
            // Not exclusive, so the grid also accepts typed names that are missing from the list;
            // those are resolved by ConvertFrom.
            return false;
        }
        public override bool GetStandardValuesSupported(ITypeDescriptorContext context) {
            return true;
        }
        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context) {
            var registeredTypes = DevExpress.Data.Mask.MaskManager.GetRegisteredTypes() as HashSet<Type>;
            var allTypeInfos = new SortedList<string, DevExpress.Data.Mask.MaskManager.TypeInfo>();
            // Gives the list a null entry for "no manager", which the sorted list places among the
            // other keys.
            allTypeInfos.Add("(none)", null);
            RegisterTypeInfos(allTypeInfos, MaskManager.GetRegisteredTypeInfos());
            // A failure during type discovery is shown through IUIService when that service is
            // available, and otherwise ignored. The list still keeps the registered infos gathered
            // above.
            try {
                string rootNamespace = ViewModelSourceObjectTypeConverter.GetRootNamespace(context);
                foreach(var type in ViewModelSourceObjectTypeConverter.GetAllTypes(context, null)) {
                    if(type == null || !type.IsPublic)
                        continue;
                    if(typeof(MaskManager).IsAssignableFrom(type)) {
                        // Infos are collected only when Add reports the type as new to the shared
                        // registered set.
                        if(registeredTypes.Add(type))
                            RegisterTypeInfos(allTypeInfos, MaskManager.RegisteredTypeInfos(type));
                    }
                }
            } catch(Exception e) {
                var service = (IUIService)context.GetService(typeof(IUIService));
                if(service != null)
                    service.ShowError(e);
            }
            // The cache keeps the full unfiltered list, so ConvertFrom can still match names that
            // the compatibility filter leaves out.
            typesCache = allTypeInfos;
            return new StandardValuesCollection(AllowedTypeInfos(context, allTypeInfos));
        }
        ICollection AllowedTypeInfos(ITypeDescriptorContext context, SortedList<string, DevExpress.Data.Mask.MaskManager.TypeInfo> allTypeInfos) {
            var result = new List<DevExpress.Data.Mask.MaskManager.TypeInfo>(allTypeInfos.Count);
            var defaultMgrTypes = MaskSettings.GetDefaultMaskManagerTypes(context?.Instance);
            // The base type is never used as a filter; if it was the only default, the count
            // becomes zero and the unfiltered branch below is taken.
            if(defaultMgrTypes != null)
                defaultMgrTypes.Remove(typeof(MaskManager));
            foreach(var pair in allTypeInfos) {
                // The "(none)" entry is always kept, whatever the filter decides.
                if(pair.Value == null) {
                    result.Add(null);
                    continue;
                }
                var type = pair.Value.Type;
                // With no default types, each info is tested for compatibility against null.
                if(defaultMgrTypes == null || defaultMgrTypes.Count == 0) {
                    if(MaskManager.IsCompatible(type, null))
                        result.Add(pair.Value);
                } else {
                    // An info is added once for every default type it is compatible with, so two
                    // compatible defaults produce two entries.
                    foreach(var mgrType in defaultMgrTypes) {
                        if(MaskManager.IsCompatible(type, mgrType))
                            result.Add(pair.Value);
                    }
                }
            }
            return result;
        }
        void RegisterTypeInfos(SortedList<string, DevExpress.Data.Mask.MaskManager.TypeInfo> list, IEnumerable<DevExpress.Data.Mask.MaskManager.TypeInfo> typeInfos) {
            // OrderBy on a bool puts infos without a full signature first. When two infos share a
            // display string, the one without a full signature is the one kept.
            foreach(var typeInfo in typeInfos.OrderBy(x => x.HasFullSignature)) {
                string Key = typeInfo.ToString();
                if(!list.ContainsKey(Key))
                    list.Add(Key, typeInfo);
            }
        }
    }
}
