/*
 * Decides whether a type may be hidden. Only a type in a Model namespace whose name does not end
 * in "ViewModel" is passed to IsSpecialName; every other type returns true.
 */
using System;

namespace DevExpress.Utils.MVVM.Design {
    public class ModelObjectTypeConverter : ViewModelSourceObjectTypeConverter {
        public override Boolean CanHideType(Type type) {
            var ns = type.Namespace;
            if(ns == null) return true;
            var name = type.Name;

            // Model namespace
            if(
                (ns.Contains(".Model") || ns == "Model")
                // not *ViewModel types
                && !name.EndsWith("ViewModel", StringComparison.Ordinal)
            )
                return IsSpecialName(ns, name);
            return true;
        }
    }
}
