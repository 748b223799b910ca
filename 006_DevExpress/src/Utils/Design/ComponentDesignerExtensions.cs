/*
 * Narrows a designer's associated components to the entries that implement IComponent and
 * currently have a Site, dropping unsited ones.
 */
using DevExpress.Utils.Extensions;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;

namespace DevExpress.Utils.Design {
    public static class ComponentDesignerExtensions {
        public static IEnumerable<IComponent> GetAssociatedComponents(this ComponentDesigner @this) {
            return @this.AssociatedComponents.OfType<IComponent>().Where(x=>x.Site != null);
        }
    }
}
