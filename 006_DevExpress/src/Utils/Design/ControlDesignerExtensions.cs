/*
 * Makes the designer's selection manager refresh itself. The manager type is resolved once, during
 * static initialization, by name from the assembly that holds ControlDesigner, with a second name
 * tried as a fallback. The instance comes from the service provider, and its public instance
 * Refresh method is invoked through reflection.
 */
using System;
using System.ComponentModel.Design;
using System.Reflection;
using System.Windows.Forms.Design;
using DevExpress.Data.Internal;

namespace DevExpress.Utils.Design {
    public static class ControlDesignerExtensions {
        public static void UpdateDesignerSelection(this ControlDesigner @this, IServiceProvider serviceProvider) {
            object service = serviceProvider.GetService(SelectionManagerType);
            if(service == null)
                return;

            // If the resolved type has no public Refresh method, the call is skipped without
            // error.
            GetMethod(SelectionManagerType, "Refresh")
                ?.Invoke(service, null);
        }

        static MethodInfo GetMethod(Type targetType, string methodName, BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public) {
            return targetType.GetMethod(methodName, bindingFlags);
        }
        static Type GetSelectionManagerType() {
            Assembly assembly = typeof(ControlDesigner).Assembly;
            Type type = SafeTypeResolver.GetKnownType(assembly, "System.Windows.Forms.Design.Behavior.SelectionManager");
            if(type == null)
                type = SafeTypeResolver.GetKnownType(assembly, "DevExpress.Windows.Forms.Design.BehaviorLogic.SelectionManager");
            // Thrown inside a static initializer, this surfaces as a TypeInitializationException
            // on first use of the class.
            if(type == null)
                throw new System.TypeLoadException();
            return type;
        }
        static readonly Type SelectionManagerType = GetSelectionManagerType();
    }
}
