/*
 * Lists local enum types that are public, with duplicates removed; nested enums are left out
 * because Type.IsPublic is false for nested types.
 */
using System;
using System.Collections.Generic;
using DevExpress.Design.Metadata;
using core = DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
    internal static class EnumTypeInfoHelper {
        public static IEnumerable<Type> GetLocalDataTypes() {
            return AvailableTypes.Local(ValidDataType).Unique(t => t);
        }
        internal static bool ValidDataType(Type type) {
            return type.IsEnum && type.IsPublic;
        }
    }
}
