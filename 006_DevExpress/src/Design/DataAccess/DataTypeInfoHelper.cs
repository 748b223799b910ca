/*
 * Finds candidate data types for binding. Local or supplied types are filtered by ValidDataType,
 * optionally together with a caller predicate, and duplicates are then removed using the type
 * itself as the key. ValidDataType accepts classes that BaseDataAccessTechnologyTypesProvider does
 * not flag as static or as related to events, attributes or UI.
 */
using System;
using System.Collections.Generic;
using DevExpress.Design.Metadata;
using core = DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    internal static class DataTypeInfoHelper {
        public static IEnumerable<Type> GetLocalDataTypes() {
            return AvailableTypes.Local(ValidDataType).Unique(t => t);
        }
        public static IEnumerable<Type> GetLocalDataTypes(Predicate<Type> match) {
            // Because of the && short-circuit, match is called only for types that already pass
            // ValidDataType.
            return AvailableTypes.Local(t => ValidDataType(t) && match(t)).Unique(t => t);
        }
        public static IEnumerable<Type> GetDataTypes(IEnumerable<Type> types, Predicate<Type> match) {
            return AvailableTypes.All(types, t => ValidDataType(t) && match(t)).Unique(t => t);
        }
        internal static bool ValidDataType(Type type) {
            return type.IsClass &&
                !BaseDataAccessTechnologyTypesProvider.IsStatic(type) &&
                !BaseDataAccessTechnologyTypesProvider.IsRelatedToEvents(type) &&
                !BaseDataAccessTechnologyTypesProvider.IsRelatedToAttributes(type) &&
                !BaseDataAccessTechnologyTypesProvider.IsRelatedToUI(type);
        }
    }
}
