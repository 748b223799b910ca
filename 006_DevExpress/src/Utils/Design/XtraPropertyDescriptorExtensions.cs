/*
 * Reads a property through its descriptor and casts the value to T, throwing when the cast fails.
 */
using System.ComponentModel;

namespace DevExpress.Utils.Design {
    public static class XtraPropertyDescriptorExtensions {
        public static T GetValue<T>(this PropertyDescriptor @this, object component) {
            return (T)@this.GetValue(component);
        }
    }
}
