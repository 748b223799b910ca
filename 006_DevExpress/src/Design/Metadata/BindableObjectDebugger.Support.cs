/*
 * Finds types by reflection and tests them against name-based constraints. AvailableTypes collects
 * candidate types and keeps those a caller's predicate accepts: it uses the platform's own type
 * list when that list is non-empty, and otherwise the loaded assemblies. Unique then drops repeats
 * by full name. The TypeConstraint subclasses judge a type by its name, its base-type chain, the
 * types it is assignable to, or its public properties or methods. GetMembers yields the members
 * that satisfied the constraint. All enumeration is lazy, so predicates run only as the caller
 * iterates.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Design.Metadata {
    public static class AvailableTypes {
        /// <summary>
        /// Filled by the first enumeration of GetLocalAssemblies and never refreshed, so assemblies
        /// loaded afterwards are not seen by Local.
        /// </summary>
        internal static IList<System.Reflection.Assembly> assemblyCache;
        public static IEnumerable<System.Type> All(Predicate<System.Type> match) {
            var types = Design.UI.Platform.GetTypes();
            if (types != null && types.Length > 0) {
                return All(types, match);
            }
            else {
                // Without a platform type list, every assembly in the current AppDomain is
                // scanned.
                return All(GetAllAssemblies(), match);
            }
        }
        public static IEnumerable<System.Type> Local(Predicate<System.Type> match) {
            var types = Design.UI.Platform.GetTypes();
            if (types != null && types.Length > 0) {
                // When the platform supplies types, Local returns the same result as All, with no
                // project-assembly filtering.
                return All(types, match);
            }
            return All(GetLocalAssemblies(), match);
        }
        static System.Reflection.Assembly[] GetAllAssemblies() {
            return AppDomain.CurrentDomain.GetAssemblies();
        }
        static IEnumerable<System.Reflection.Assembly> GetLocalAssemblies() {
            // Once the cache exists, it is replayed without asking the platform again.
            if(assemblyCache != null) {
                foreach(var item in assemblyCache)
                    yield return item;
                yield break;
            }
            var cache = new List<System.Reflection.Assembly>();
            var assemblies = GetAllAssemblies();
            for(int i = 0; i < assemblies.Length; i++) {
                if(Design.UI.Platform.IsProjectAssembly(assemblies[i].GetName())) {
                    cache.Add(assemblies[i]);
                }
            }
            // The cache is stored before the first item is yielded, so the first MoveNext builds
            // the whole list even if the caller stops early.
            assemblyCache = cache;
            foreach(var item in cache)
                yield return item;
        }
        public static IEnumerable<System.Type> All(IEnumerable<System.Reflection.Assembly> assemblies, Predicate<System.Type> match) {
            foreach(System.Reflection.Assembly assembly in assemblies) {
                System.Type[] types = null;
                try {
                    types = assembly.GetTypes();
                } catch(System.Reflection.ReflectionTypeLoadException) {
                    // An assembly whose types cannot all load is skipped entirely, unlike Safe,
                    // which keeps the types that did load.
                    continue;
                }
                foreach(System.Type type in types) {
                    if(match(type)) {
                        yield return type;
                    }
                }
            }
        }
        public static IEnumerable<System.Type> All(IEnumerable<System.Type> types, Predicate<System.Type> match) {
            foreach(System.Type type in types) {
                if(match(type)) {
                    yield return type;
                }
            }
        }
        public static IEnumerable<T> Unique<T>(IEnumerable<T> elements, Converter<T, System.Type> convert) {
            var uniqueTypes = new HashSet<string>();
            foreach(T item in elements) {
                var type = convert(item);
                // The first item for each full name is kept and later ones are dropped, even if
                // they come from other assemblies. Items that convert to null are dropped too.
                if(type != null && uniqueTypes.Add(type.FullName)) {
                    yield return item;
                }
            }
        }
        internal static System.Type[] Safe(System.Reflection.Assembly assembly) {
            try {
                return assembly.GetTypes();
            } catch(System.Reflection.ReflectionTypeLoadException ex) {
                // ReflectionTypeLoadException.Types holds null entries for the types that failed
                // to load, so callers may get nulls back.
                return ex.Types;
            }
        }
    }
    public class TypeNameConstraint : TypeConstraint {
        readonly string TypeName;
        public TypeNameConstraint(string typeName, string baseTypeName) : base(baseTypeName) {
            this.TypeName = typeName;
        }
        public override System.Collections.Generic.IEnumerable<System.Reflection.MemberInfo> GetMembers(Type type) {
			yield break;
        }
        /// <summary>
        /// Matches when the full name from GetFullName is exactly the stored TypeName. There are no
        /// members to report.
        /// </summary>
        protected override bool MatchCore(Type type) {
            return TypeConstraint.GetFullName(type) == TypeName;
        }
    }
    public class PropertyConstraint : TypeConstraint {
        readonly string PropertyTypeName;
        public PropertyConstraint(string baseTypeName, string propertyTypeName)
            : base(baseTypeName) {
            this.PropertyTypeName = propertyTypeName;
        }
        /// <summary>
        /// Yields every public property that satisfies the property rule below, in the order
        /// GetProperties returns them.
        /// </summary>
        public override System.Collections.Generic.IEnumerable<System.Reflection.MemberInfo> GetMembers(Type type) {
            var properties = type.GetProperties();
            foreach(System.Reflection.PropertyInfo info in properties) {
                if(Match(info)) {
                    yield return info;
                }
            }
        }
        /// <summary>
        /// A type matches as soon as one of its public properties qualifies.
        /// </summary>
        protected override bool MatchCore(Type type) {
            var properties = type.GetProperties();
            foreach(var info in properties) {
                if(Match(info)) {
                    return true;
                }
            }
            return false;
        }
        private bool Match(System.Reflection.PropertyInfo p) {
            try {
                // A property qualifies when its type, or that type's direct base type, has the
                // wanted full name. Any exception counts as no match.
                return TypeConstraint.GetFullName(p.PropertyType) == PropertyTypeName 
                    || TypeConstraint.GetFullName(p.PropertyType.BaseType) == PropertyTypeName;
            }
            catch { return false; }
        }
    }
    public class RootPropertyConstraint : PropertyConstraint {
        public RootPropertyConstraint(string baseTypeName, string propertyTypeName) : base(baseTypeName, propertyTypeName) { }
        public override bool Match(Type type) {
            // The base-type test passes when the direct base type has BaseTypeName, or when the
            // root type from GetRootType differs from the direct base and has that name. A
            // matching property is also required.
            return (MatchTypeName(type.BaseType, BaseTypeName) || MatchRootTypeName(type)) && MatchCore(type);
        }
        bool MatchRootTypeName(Type type) {
            var root = TypeConstraint.GetRootType(type);
            return root != type.BaseType && MatchTypeName(root, BaseTypeName);
        }
    }
    public class MethodConstraint : TypeConstraint {
        readonly string ReturnTypeName;
        readonly IEnumerable<string> ParameterTypes;
        public MethodConstraint(string baseTypeName, string returnTypeName, IEnumerable<string> parameterTypes) : base(baseTypeName) {
            this.ReturnTypeName = returnTypeName;
            // A null parameter list becomes empty, so it then matches only parameterless methods.
            this.ParameterTypes = parameterTypes ?? new string[] { };
        }
        public override System.Collections.Generic.IEnumerable<System.Reflection.MemberInfo> GetMembers(Type type) {
            var methods = type.GetMethods();
            foreach(System.Reflection.MethodInfo info in methods) {
                if(Match(info)) {
                    yield return info;
                }
            }
        }
        protected override bool MatchCore(Type type) {
            var methods = type.GetMethods();
            foreach (var info in methods) {
                if (Match(info)) {
                    return true;
                }
            }
            return false;
        }
        private bool Match(System.Reflection.MethodInfo m) {
            try {
                bool result = TypeConstraint.GetFullName(m.ReturnType) == ReturnTypeName;
                // SequenceEqual checks both count and order. For example, with ParameterTypes of
                // two names A then B, a method taking (A, B) matches, but one taking (B, A) or
                // only (A) does not. Any exception counts as no match.
                return result && GetParameterTypes(m).SequenceEqual(ParameterTypes);
            }
            catch { return false; }
        }
        static IEnumerable<string> GetParameterTypes(System.Reflection.MethodInfo methodInfo) {
            var parameters = methodInfo.GetParameters();
            foreach(System.Reflection.ParameterInfo info in parameters) {
                yield return TypeConstraint.GetFullName(info.ParameterType);
            }
        }
    }
    public class ImplementsConstraint : TypeConstraint {
        readonly Type[] constraints;
        /// <summary>
        /// The object type's name is passed as the base name. Match is overridden below and does
        /// not use it.
        /// </summary>
        public ImplementsConstraint(params Type[] constraints) : base(typeof(object).Name) {
            this.constraints = constraints;
        }
        public override System.Collections.Generic.IEnumerable<System.Reflection.MemberInfo> GetMembers(Type type) {
            yield break;
        }
        protected override bool MatchCore(Type type) {
            // Every listed type must be assignable from the candidate, so the type must implement
            // or derive from all of them.
            for(int i = 0; i < constraints.Length; i++) {
                if (!constraints[i].IsAssignableFrom(type))
                    return false;
            }
            return true;
        }
        public sealed override bool Match(System.Type type) {
            // An empty constraint list never matches, although MatchCore alone would return true
            // for it.
            return constraints.Length > 0 && MatchCore(type);
        }
    }
    public class TypeSetConstraint : TypeConstraint {
        readonly string RootTypeName;
        public TypeSetConstraint(string baseTypeName, string rootTypeName) : base(baseTypeName) {
            this.RootTypeName = rootTypeName;
        }
        public override System.Collections.Generic.IEnumerable<System.Reflection.MemberInfo> GetMembers(Type type) {
            yield break;
        }
        public override bool Match(System.Type type) {
            var hasBaseType = false;
            var item = type.BaseType;
            // Interfaces and object have no base type, so they never match.
            if(item == null)
                return false;
            // This walks up from the direct base and stops at the last type below object. Only the
            // types passed on the way are tested against BaseTypeName. For example, with C : B : A
            // : object and type C, B is tested against BaseTypeName and A against RootTypeName.
            for(; item.BaseType != null && item.BaseType != typeof(object); item = item.BaseType) {
                if(!hasBaseType)
                    hasBaseType = MatchTypeName(item, BaseTypeName);
            }
            return hasBaseType && MatchTypeName(item, RootTypeName);
        }
        protected sealed override bool MatchCore(Type type) {
            // This delegates back to Match, so base-class logic that calls MatchCore gets the same
            // chain test.
            return Match(type);
        }
    }
}
