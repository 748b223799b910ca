/*
 * Base for designer model objects identified by an enum code name, giving them a localized Name
 * and Description and equality by that code name. Strings are looked up once per code name through
 * the nested resolver, which builds a localizer string id from the code name plus a suffix derived
 * from the enum type's name and caches the result in static dictionaries.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.Filtering
{
    internal abstract class LocalizableEndUserFilteringObject<TCodeName> : ILocalizableEUFObject<TCodeName>
        where TCodeName : struct
    {
        private readonly TCodeName codeName;
        
        private const string CodeNameSuffix = "CodeName";
        
        internal static readonly string StringIdNameSuffix;
        internal static readonly string StringIdDescriptionSuffix;

        protected abstract int GetHash(TCodeName codeName);

        protected LocalizableEndUserFilteringObject(TCodeName codeName)
        {
            this.codeName = codeName;
        }

        public string Name
        {
            get { return CodeNamesResolver<TCodeName>.GetName(codeName); }
        }

        public string Description
        {
            get { return CodeNamesResolver<TCodeName>.GetDescription(codeName); }
        }

        public sealed override string ToString()
        {
            return Name;
        }

        TCodeName ILocalizableEUFObject<TCodeName>.GetCodeName()
        {
            return codeName;
        }

        /// <summary>
        /// Sealed so subclasses only supply GetHash, which has to agree with Equals comparing code
        /// names.
        /// </summary>
        public sealed override int GetHashCode()
        {
            return GetHash(codeName);
        }

        /// <summary>
        /// Any ILocalizableEUFObject of the same code type with an equal code name counts as equal,
        /// whatever its concrete class.
        /// </summary>
        public sealed override bool Equals(object obj)
        {
            var other = obj as ILocalizableEUFObject<TCodeName>;
            if (other == null)
                return false;
            return object.Equals(codeName, other.GetCodeName());
        }

        /// <summary>
        /// Cuts the last eight characters, the length of CodeNameSuffix, off the enum type name
        /// without checking them: MetricPropertyCodeName gives MetricProperty, so the suffixes
        /// become MetricPropertyName and MetricPropertyDescription. A type name shorter than eight
        /// characters makes Remove throw.
        /// </summary>
        static LocalizableEndUserFilteringObject()
        {
            var typeName = typeof(TCodeName).Name;
            var namePrefix = typeName.Remove(typeName.Length - CodeNameSuffix.Length);
            StringIdNameSuffix = namePrefix + "Name";
            StringIdDescriptionSuffix = namePrefix + "Description";
        }

        /// <summary>
        /// Nested in the generic outer class, so each closed outer type has its own pair of static
        /// caches.
        /// </summary>
        private static class CodeNamesResolver<CodeName> where CodeName : struct
        {
            private static IDictionary<CodeName, string> names = new Dictionary<CodeName, string>();
            private static IDictionary<CodeName, string> descriptions = new Dictionary<CodeName, string>();

            internal static string GetName(CodeName name)
            {
                string result;
                if (!names.TryGetValue(name, out result))
                    result = LoadName(name);
                return result;
            }

            private static string LoadName(CodeName name)
            {
                // For code name EditorType with the suffix above this parses
                // EditorTypeMetricPropertyName; Enum.Parse throws if
                // FilteringModelConfiguratorLocalizerStringId has no such member, and nothing is
                // cached then.
                var enumValueResStringId = name.ToString() + StringIdNameSuffix;
                var resValue = FilteringModelConfiguratorLocalizer.GetString((FilteringModelConfiguratorLocalizerStringId)Enum.Parse(typeof(FilteringModelConfiguratorLocalizerStringId), enumValueResStringId));
                names.Add(name, resValue);
                return resValue;
            }

            internal static string GetDescription(CodeName name)
            {
                string result;
                if (!descriptions.TryGetValue(name, out result))
                    result = LoadDescription(name);
                return result;
            }

            private static string LoadDescription(CodeName name)
            {
                var enumValueResStringId = name.ToString() + StringIdDescriptionSuffix;
                var resValue = FilteringModelConfiguratorLocalizer.GetString((FilteringModelConfiguratorLocalizerStringId)Enum.Parse(typeof(FilteringModelConfiguratorLocalizerStringId), enumValueResStringId));
                descriptions.Add(name, resValue);
                return resValue;
            }
        }
    }
}
