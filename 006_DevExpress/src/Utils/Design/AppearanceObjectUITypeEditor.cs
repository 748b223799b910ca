/*
 * Opens a modal appearance editor form from the property grid and writes its result back into the
 * edited AppearanceObject. With several components selected, it edits a fresh appearance and then
 * copies the result into each component's appearance. Writes are bracketed by component changing
 * and changed notifications when a context exists.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
namespace DevExpress.Utils.Design {
    public class AppearanceObjectUITypeEditor : UITypeEditor {
        public override object EditValue(ITypeDescriptorContext context, System.IServiceProvider provider, object value) {
            // Without a provider or an editor service the value is returned untouched.
            if (provider == null) {
                return value;
            }
            LookAndFeelServiceHelper.AddVsLookAndFeelService(provider);
            IWindowsFormsEditorService iWindowsFormsEditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            if (iWindowsFormsEditorService == null) {
                return value;
            }
            bool isMultiselect = false;
            if (DesignTimeMultiselectHelper.IsMultiselect(value, context))
            {
                value = new AppearanceObject();
                isMultiselect = true;
            }
            AppearanceObject appearance = value as AppearanceObject;
            if (appearance == null)
            {
                return appearance;
            }
            AppearanceObjectEditorForm form = new AppearanceObjectEditorForm();
            string currentAppearanceName = string.Empty;
            // Labels the form with the component type and property name, for example "Button -
            // Appearance".
            if (context != null && context.PropertyDescriptor != null && context.PropertyDescriptor.ComponentType != null) {
                currentAppearanceName = context.PropertyDescriptor.ComponentType.Name + " - " + context.PropertyDescriptor.DisplayName;
            }
            form.Init(value, provider, currentAppearanceName);
            if (iWindowsFormsEditorService.ShowDialog(form) == DialogResult.OK)
            {
                if (context != null) context.OnComponentChanging();
                // Reset comes before Assign so values the result leaves unset are cleared instead
                // of kept.
                appearance.Reset();
                appearance.Assign(form.ResultValue);
                if (isMultiselect) {
                    PropertyDescriptor[] result = DesignTimeMultiselectHelper.GetPropertyDescriptors(context);
                    // Descriptor i is read from instance i, so both arrays must list the selected
                    // components in the same order.
                    for (int i = 0; i < result.Length; i++) {
                        AppearanceObject val = result[i].GetValue(((object[])context.Instance)[i]) as AppearanceObject;
                        val.Reset();
                        val.Assign(appearance);
                    }
                }
                if (context != null) context.OnComponentChanged();
            }
            // In multiselect mode this is the fresh appearance, not any component's own.
            return value;
        }
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
            return UITypeEditorEditStyle.Modal;
        }
    }
}
