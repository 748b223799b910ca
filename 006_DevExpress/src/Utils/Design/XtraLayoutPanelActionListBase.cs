/*
 * Base for smart-tag action lists on layout panels. Dock, AutoSize and AutoScroll read straight
 * from the panel. Writes go through EditorContextHelper with the panel's site rather than straight
 * to the control. The sealed GetSortedActionItems puts the subclass's items first, then these
 * three Layout properties, then a support link. Panel is a hard cast of Component, so the
 * component must be an XtraLayoutPanelBase.
 */
using DevExpress.Utils.Layout;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System;

namespace DevExpress.Utils.Design {
    public abstract class XtraLayoutPanelActionListBase : DesignerActionList {
        readonly XtraLayoutPanelDesignerBase designer;
        public XtraLayoutPanelActionListBase(XtraLayoutPanelDesignerBase designer) : base(designer.Component) {
            this.designer = designer;
        }
        public DockStyle Dock {
            // The null checks cover only a null Component; in that case the getter reports the
            // control's defaults.
            get { return Panel?.Dock ?? DockStyle.None; }
            set { SetPropertyValue("Dock", value); }
        }
        public bool AutoSize {
            get { return Panel?.AutoSize ?? false; }
            set { SetPropertyValue("AutoSize", value); }
        }
        public bool AutoScroll {
            get { return Panel?.AutoScroll ?? false; }
            set { SetPropertyValue("AutoScroll", value); }
        }
        public sealed override DesignerActionItemCollection GetSortedActionItems() {
            var items = new DesignerActionItemCollection();
            FillSortedActionItems(items);
            // DesignerActionPropertyItem binds by member name to a property of this list, and
            // nameof keeps these names in step with the properties above.
            items.Add(new DesignerActionPropertyItem(nameof(AutoSize), "Auto Size", "Layout"));
            items.Add(new DesignerActionPropertyItem(nameof(AutoScroll), "Auto Scroll", "Layout"));
            items.Add(new DesignerActionPropertyItem(nameof(Dock), "Dock", "Layout"));
            items.Add(DXSmartTagsHelper.CreateCustomSupportLink(Designer, this, "DevExpress.Utils.v24.1".ToLowerInvariant(), Component.GetType().Name));
            return items;
        }
        protected void SetPropertyValue(string propertyName, object value) {
            // Unlike the getters, this dereferences Panel without a null check.
            EditorContextHelper.SetPropertyValue(Panel.Site, Panel, propertyName, value);
        }
        protected void EditValue(string propertyName) {
            EditorContextHelper.EditValue(Designer, Component, propertyName);
        }
        protected abstract void FillSortedActionItems(DesignerActionItemCollection collection);
        protected XtraLayoutPanelDesignerBase Designer { get { return designer; } }
        protected XtraLayoutPanelBase Panel { get { return (XtraLayoutPanelBase)Component; } }
    }
}
