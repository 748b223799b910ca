/*
 * Helpers for changing a control's child collection at design time. InsertControls places a batch
 * of controls at consecutive positions by way of InsertControl. InsertControl adds each control
 * and then reorders it through SetChildIndex, which brackets the reorder in component change
 * notifications on the parent's "Controls" property.
 */
using DevExpress.Utils.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    public static class ControlExtensions {
        public static PropertyDescriptor GetPropertyDescriptor(this Control @this, string propertyName) {
            return TypeDescriptor.GetProperties(@this)[propertyName];
        }
        public static void InsertControls(this Control @this, System.Windows.Forms.Control[] controls, int insertPosition, IServiceProvider servProvider) {
            for(int i = 0; i < controls.Length; i++) {
                // Existing children need an adjusted target. With insertPosition 2, a child at
                // index 0 goes to 1 and the position stays 2. A child at index 5 goes to 2 and the
                // position becomes 3. A control that is not yet a child goes to 2 and does not
                // advance the position.
                int index = @this.Controls.IndexOf(controls[i]);
                int existingIndex = index != -1
                    ? index < insertPosition ? insertPosition - 1 : insertPosition++
                    :  insertPosition;
                InsertControl(@this, controls[i], existingIndex, servProvider);
            }
        }
        public static void EnsureControlIsChild(this Control @this, Control control) {
            // Already a child, so there is nothing to add.
            if(@this.Controls.IndexOf(control) != -1) return;
            @this.Controls.Add(control);
        }
        public static void InsertControl(this Control @this, System.Windows.Forms.Control control, int index, IServiceProvider servProvider) {
            @this.Controls.Add(control);
            SetChildIndex(@this, control, index, servProvider);
        }
        public static void SetChildIndex(this Control @this, Control control, int index, IServiceProvider servProvider) {
            IComponentChangeService svc = (servProvider ?? @this.Site).GetService<IComponentChangeService>();
            // Without a change service the child index is left unchanged, although InsertControl
            // has already added the control.
            if(svc == null) return;
            PropertyDescriptor pd = @this.GetPropertyDescriptor("Controls");
            svc.OnComponentChanging(@this, pd);
            @this.Controls.SetChildIndex(control, index);
            svc.OnComponentChanged(@this, pd, null, null);
        }
    }
}
