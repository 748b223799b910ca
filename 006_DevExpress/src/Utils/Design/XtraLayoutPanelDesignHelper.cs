/*
 * Expands a set of components into a flat list that includes, depth first, every sited component
 * associated through their designers. Each component is followed immediately by its own
 * associates. Components reached along several paths appear once per path, and components without
 * a ComponentDesigner contribute only themselves.
 */
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    static class XtraLayoutPanelDesignHelper {
        public static System.Collections.ObjectModel.ReadOnlyCollection<System.ComponentModel.IComponent> CollectAssociatedComponents(System.Collections.ICollection components, System.ComponentModel.Design.IDesignerHost host) {
            List<System.ComponentModel.IComponent> list = new List<System.ComponentModel.IComponent>(64);
            foreach (System.ComponentModel.IComponent component in components) {
                list.Add(component);
                FillAssociatedComponents(component, host, list);
            }
            return list.AsReadOnly();
        }
        static void FillAssociatedComponents(System.ComponentModel.IComponent target, System.ComponentModel.Design.IDesignerHost host, IList<System.ComponentModel.IComponent> list) {
            // GetAssociatedComponents already drops unsited entries, so only sited associates are
            // added.
            IEnumerable associatedComponents = (host.GetDesigner(target) as System.ComponentModel.Design.ComponentDesigner)?.GetAssociatedComponents();
            if (associatedComponents == null) return;
            foreach (System.ComponentModel.IComponent associatedComponent in associatedComponents) {
                list.Add(associatedComponent);
                // Recursing here pulls in associates of associates to any depth.
                FillAssociatedComponents(associatedComponent, host, list);
            }
        }
    }
}
