/*
 * Holds a service provider and an optional SVG image editor view model for derived helpers, and
 * resolves the designer host from that provider on first use.
 */
using System;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public class ResourceProjectHelperBase {
        System.IServiceProvider provider = null;
        SvgImageEditorViewModel model = null;
        internal ResourceProjectHelperBase(System.IServiceProvider provider) : this(provider, null) {
        }
        internal ResourceProjectHelperBase(System.IServiceProvider provider, SvgImageEditorViewModel model) {
            this.provider = provider;
            this.model = model;
        }
        protected SvgImageEditorViewModel ViewModel { get { return model; } }
        protected System.IServiceProvider ServiceProvider { get { return provider; } }
        System.ComponentModel.Design.IDesignerHost designerHost = null;
        /// <summary>
        /// The host is cached after the first lookup. If the provider has no host, the result stays
        /// null and is looked up again on each access. A null provider throws here.
        /// </summary>
        protected IDesignerHost DesignerHost { get { return designerHost ?? (designerHost = (IDesignerHost)ServiceProvider.GetService(typeof(IDesignerHost)));  } }
    }
}
