/*
 * Resolves XPO types by name through XPODataTypeInfo, so design code can reach the unit of work,
 * view property and sort types without naming them directly.
 */
using System;
namespace DevExpress.Design.DataAccess {
    public static class XPODataSourceHelper {
        public static Type GetXPOType(string xpoTypeName) {
            return XPODataTypeInfo.GetXPOType(xpoTypeName);
        }
        public static Type GetXPOSessionType() {
            // The session type used for generated XPO data sources is UnitOfWork.
            return GetXPOType("UnitOfWork");
        }
        public static Type GetXPOViewPropertyType() {
            return GetXPOType("ViewProperty");
        }
        public static Type GetXPOServerViewPropertyType() {
            return GetXPOType("ServerViewProperty");
        }
        public static Type GetXPOSortDirectionType() {
            return GetXPOType("SortDirection");
        }
    }
}
