/*
 * Base for design-time objects that are identified by a struct code name and take their display
 * Name and Description from DataAccessLocalizer. A nested static resolver, one per code name type,
 * builds a string id from the code name plus a suffix, parses it into DataAccessLocalizerStringId,
 * fetches the text and caches it. The static constructor computes the suffixes once per TCodeName.
 * Equality compares code names through the interface, and each subclass supplies the hash through
 * GetHash.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.DataAccess {
    abstract class LocalizableDataAccessObject<TCodeName> : ILocalizableDataAccessObject<TCodeName>
        where TCodeName : struct {
        /// <summary>
        /// The caches are static, so every instance with the same code name type shares them; each
        /// string is loaded at most once per code name.
        /// </summary>
        static class CodeNamesResolver<CodeName>
            where CodeName : struct {
            static IDictionary<CodeName, string> names = new Dictionary<CodeName, string>();
            static IDictionary<CodeName, string> descriptions = new Dictionary<CodeName, string>();
            internal static string GetName(CodeName name) {
                string res;
                if(!names.TryGetValue(name, out res))
                    res = LoadName(name);
                return res;
            }
            static string LoadName(CodeName name) {
                // Example: for XPCollectionSourceTypeCodeName.XPCollection the id is
                // "XPCollection" + "XPCollectionSourceTypeName".
                string sid = name.ToString() + StringIdNameSuffix;
                // Enum.Parse throws ArgumentException when no DataAccessLocalizerStringId member
                // has that name, so a missing id surfaces when Name is read.
                string res = DataAccessLocalizer.GetString((DataAccessLocalizerStringId)Enum.Parse(typeof(DataAccessLocalizerStringId), sid));
                // Add is reached only after TryGetValue has missed, so the key is new here.
                names.Add(name, res);
                return res;
            }
            internal static string GetDescription(CodeName name) {
                string res;
                if(!descriptions.TryGetValue(name, out res))
                    res = LoadDescription(name);
                return res;
            }
            static string LoadDescription(CodeName name) {
                string sid = name.ToString() + StringIdDescriptionSuffix;
                string res = DataAccessLocalizer.GetString((DataAccessLocalizerStringId)Enum.Parse(typeof(DataAccessLocalizerStringId), sid));
                descriptions.Add(name, res);
                return res;
            }
        }
        private readonly TCodeName codeName;
        internal static readonly string StringIdNameSuffix;
        internal static readonly string StringIdDescriptionSuffix;
        const string CodeNameSuffix = "CodeName";

        protected abstract int GetHash(TCodeName codeName);

        protected LocalizableDataAccessObject(TCodeName codeName) {
            this.codeName = codeName;
        }

        public string Name {
            get {
                return CodeNamesResolver<TCodeName>.GetName(codeName);
            }
        }

        public string Description {
            get
            {
                return CodeNamesResolver<TCodeName>.GetDescription(codeName);
            }
        }

        public sealed override string ToString() {
            return Name;
        }

        TCodeName ILocalizableDataAccessObject<TCodeName>.GetCodeName() {
            return codeName;
        }

        /// <summary>
        /// GetHash must give equal results for equal code names to stay consistent with Equals.
        /// </summary>
        public sealed override int GetHashCode() {
            return GetHash(codeName);
        }

        /// <summary>
        /// Any ILocalizableDataAccessObject with an equal code name counts as equal, even one of a
        /// different class.
        /// </summary>
        public sealed override bool Equals(object obj) {
            ILocalizableDataAccessObject<TCodeName> other = obj as ILocalizableDataAccessObject<TCodeName>;
            if(other == null)
                return false;
            // Object.Equals boxes both structs and compares them by value.
            return Object.Equals(this.codeName, other.GetCodeName());
        }
        static LocalizableDataAccessObject() {
            string codeNameTypeName = typeof(TCodeName).Name;
            // Cuts the last eight characters without checking that they read "CodeName". A type
            // name shorter than that throws, which surfaces as a TypeInitializationException.
            // XPCollectionSourceTypeCodeName gives XPCollectionSourceType.
            string namePrefix =  codeNameTypeName.Remove(codeNameTypeName.Length - CodeNameSuffix.Length);
            StringIdNameSuffix = namePrefix + "Name";
            StringIdDescriptionSuffix = namePrefix + "Description";
        }
    }
}
