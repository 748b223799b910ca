/*
 * Opens a designer transaction described by a fresh GUID string; a null host yields null rather
 * than throwing.
 */
using System;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public static class XtraDesignerHostExtensions {
        public static DesignerTransaction CreateDesignerTransaction(this IDesignerHost @this) {
            if(@this == null) return null;
            return @this.CreateTransaction(Guid.NewGuid().ToString());
        }
    }
}
