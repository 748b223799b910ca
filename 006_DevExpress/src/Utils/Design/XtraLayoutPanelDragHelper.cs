/*
 * Duplicates dragged components for a copy-drop. The selection and its associated components are
 * serialized into one store and deserialized as new instances, all while a wait cursor shows. The
 * result contains only the copied Controls that have no parent, the top-level copies under which
 * any copied children are nested. It is null when the serialization service or designer host is
 * unavailable.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public static class XtraLayoutPanelDragHelper {
        public static Control[] CopyDragObjects(ICollection dragObjects, IServiceProvider servProvider) {
            Cursor oldCursor = Cursor.Current;
            try {
                Cursor.Current = Cursors.WaitCursor;
                return CopyDragObjectsCore(dragObjects, servProvider);
            }
            finally {
                // Restored in finally, so a failed copy does not leave the wait cursor showing.
                Cursor.Current = oldCursor;
            }
        }
        static Control[] CopyDragObjectsCore(ICollection dragObjects, IServiceProvider servProvider) {
            var components = CopyComponents(dragObjects, servProvider);
            // Copies without a parent are the top-level ones; children already sit under their
            // copied parents.
            return components?.OfType<Control>().Where(x=>x.Parent == null).ToArray();
        }
        static IEnumerable CopyComponents(ICollection components, IServiceProvider servProvider) {
            ComponentSerializationService svc = servProvider.GetService<ComponentSerializationService>();
            IDesignerHost host = servProvider.GetService<IDesignerHost>();
            return svc != null && host != null 
                ? CopyComponentsCore(XtraLayoutPanelDesignHelper.CollectAssociatedComponents(components, host), svc)
                : null;
        }
        static IEnumerable CopyComponentsCore(ICollection components, ComponentSerializationService svc) {
            SerializationStore ss = svc.CreateStore();
            foreach(System.ComponentModel.IComponent comp in components) {
                svc.Serialize(ss, comp);
            }
            ss.Close();
            // Close ends serialization into the store before it is read back. Only deserialized
            // Controls pass the filter.
            return svc.Deserialize(ss).OfType<Control>();
        }
    }
}
