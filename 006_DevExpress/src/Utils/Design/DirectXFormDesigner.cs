/*
 * Form designer that lets design-time clicks reach bar item links and passes glyphs through a
 * smart tag provider. Points over a link of an ICustomLinksControl count as hits; other points use
 * the base test. The provider is built on first use from the component's site and cached
 * afterwards.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Controls;
using DevExpress.XtraEditors.Design;

namespace DevExpress.Utils.Design
{
    public class DirectXFormDesigner : XtraFormDocumentDesigner
    {
        protected override bool GetHitTest(Point pt)
        {
            ICustomLinksControl custom = Control as ICustomLinksControl;
            if (custom != null)
            {
                BarItemLink link = custom.GetLinkByPoint(pt);
                if (link != null)
                    return true;
            }
            return base.GetHitTest(pt);
        }

        public override GlyphCollection GetGlyphs(GlyphSelectionType selectionType)
        {
            GlyphCollection glyphs = base.GetGlyphs(selectionType);
            ComponentSmartTagProvider.UpdateGlyphs(glyphs);
            return glyphs;
        }

        ISmartTagProvider componentSmartTagProviderCore;
        protected ISmartTagProvider ComponentSmartTagProvider
        {
            get
            {
                if (componentSmartTagProviderCore == null)
                    componentSmartTagProviderCore = CreateComponentSmartTagProviderCore(Component.Site);
                return componentSmartTagProviderCore;
            }
        }
        /// <summary>
        /// Called only when the cached provider is null; override to supply another provider.
        /// </summary>
        protected virtual ISmartTagProvider CreateComponentSmartTagProviderCore(System.IServiceProvider serviceProvider)
        {
            return new ControlSmartTagProviderBase(serviceProvider);
        }
    }
}
