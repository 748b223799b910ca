/*
 * Supplies a modal property editor that opens a dialog on a DPIAwareImageCollection and then gives
 * keyboard focus back to the window that had it before. It returns the incoming value unchanged,
 * because the dialog works on the collection instance it was given.
 */
using System;
using System.ComponentModel;
using DevExpress.Utils.Extensions;
using System.Windows.Forms.Design;
using System.Drawing.Design;

namespace DevExpress.Utils.Design {
    public class DPIAwareImageCollectionEditor : UITypeEditor {
        public DPIAwareImageCollectionEditor() : base() {}
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            // Without the Windows Forms editor service no dialog is shown and the value is
            // returned as is.
            IWindowsFormsEditorService svc = provider.GetService<IWindowsFormsEditorService>();
            if(svc != null) {
                DPIAwareImageCollection control = context.Instance as DPIAwareImageCollection;
                // Any instance other than a DPIAwareImageCollection throws here instead of opening
                // the dialog.
                if(control == null) throw new Exception();
                using(DPIAwareImageCollectionEditorForm form = new DPIAwareImageCollectionEditorForm(control)) {
                    form.InitEditingObject(control);
                    // Focus is saved before the dialog and restored in finally, so it comes back
                    // even if ShowDialog throws. A zero handle means nothing had focus, so nothing
                    // is restored.
                    IntPtr focus = DevExpress.Utils.Drawing.Helpers.NativeMethods.GetFocus();
                    try {
                        form.ShowDialog();
                    } finally {
                        if(focus != IntPtr.Zero) DevExpress.Utils.Drawing.Helpers.NativeMethods.SetFocus(focus);
                    }
                }
            }
            return value;
        }
    }
}
