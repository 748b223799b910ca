/*
 * Restricts which components the designer offers as reference values for flyout panel properties.
 * The base converter rejects FlyoutPanel and FlyoutPanelControl instances and passes every other
 * value to the standard ComponentConverter check. The owner-control converter inherits that rule
 * unchanged. The type converter lists references of type IFlyoutPanel.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;

namespace DevExpress.Utils.Design {
    public class FlyoutPanelPropertyConverterBase : ComponentConverter {
        public FlyoutPanelPropertyConverterBase(Type type) : base(type) {
        }
        protected override bool IsValueAllowed(ITypeDescriptorContext context, object value) {
            // A flyout panel is never offered as a value, whatever the base converter would allow.
            if(value is FlyoutPanel || value is FlyoutPanelControl) return false;
            return base.IsValueAllowed(context, value);
        }
    }
    public class FlyoutPanelOwnerControlPropertyConverter : FlyoutPanelPropertyConverterBase {
        public FlyoutPanelOwnerControlPropertyConverter(Type type) : base(type) {
        }

        /// <summary>
        /// Only defers to the base class, so the filtering is the same as in
        /// FlyoutPanelPropertyConverterBase.
        /// </summary>
        protected override bool IsValueAllowed(ITypeDescriptorContext context, object value) {
            return base.IsValueAllowed(context, value);
        }
    }
    public class FlyoutPanelTypeConverter : ComponentConverter {
        public FlyoutPanelTypeConverter() : base(typeof(IFlyoutPanel)) { }
    }
}
