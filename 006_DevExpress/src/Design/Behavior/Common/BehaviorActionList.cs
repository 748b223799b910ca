/*
 * Adds a designer smart-tag action that opens the Behaviors editor for a component. The item reads
 * Edit or Add depending on whether a BehaviorManager in the same design container already holds
 * behaviors for it. BehaviorActionList only builds the item and forwards the call.
 * BehaviorActionHelper reaches the designer host through the component's site and finds the first
 * BehaviorManager in the container, creating one when editing starts without it. It then brackets
 * the editor with the manager designer's save and remove calls.
 */
using DevExpress.Utils.Behavior.Design;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Design;
using System.ComponentModel;
using System.Linq;
using System.ComponentModel.Design;
namespace DevExpress.Design.Behavior.Common {
    public class BehaviorActionList : DesignerActionList {
        public BehaviorActionList(IComponent component) : base(component) { }
        public override DesignerActionItemCollection GetSortedActionItems() {
            DesignerActionItemCollection items = new DesignerActionItemCollection();
            bool behaviorsExist;
            // No item is added when the component has no site or designer host, or when no
            // behavior type fits its type.
            if(BehaviorActionHelper.AllowBehaviors(out behaviorsExist, Component))
                items.Add(new DesignerActionMethodItem(this, "EditBehavior", behaviorsExist ? "Edit Behaviors..." : "Add Behaviors...", "Behaviors"));
            return items;
        }
        public void EditBehavior() {
            BehaviorActionHelper.EditBehaviorCore(Component);
        }
    }
    public static class BehaviorActionHelper {
        public static bool AllowBehaviors(out bool behaviorsExist, IComponent component) {
            behaviorsExist = false;
            IDesignerHost host = GetHost(component);
            if(host == null) return false;
            BehaviorManager manager = FindManager(host);
            // With no manager in the container, the default manager decides which behavior types
            // fit this component type, and behaviorsExist stays false, so the item reads "Add
            // Behaviors...".
            if(manager == null) return BehaviorManager.Default.GetAvailableBehaviorTypes(component.GetType()).Any();
            behaviorsExist = manager.GetBehaviors(component).Length != 0;
            return manager.GetAvailableBehaviorTypes(component.GetType()).Any();
        }
        public static void EditBehaviorCore(IComponent component) {
            IDesignerHost host = GetHost(component);
            if(host == null) return;
            BehaviorManager manager = FindManager(host);
            // The manager is created through the host so it joins the design container, and its
            // designer is then initialized as for a newly added component.
            if(manager == null) {
                manager = host.CreateComponent(typeof(BehaviorManager)) as BehaviorManager;
                IComponentInitializer initializer = host.GetDesigner(manager) as IComponentInitializer;
                if(initializer != null) initializer.InitializeNewComponent(null);
            }
            DesignerActionUIService actionUIService = host.GetService(typeof(DesignerActionUIService)) as DesignerActionUIService;
            // The smart-tag panel is hidden before the modal editor opens.
            if(actionUIService != null) actionUIService.HideUI(component);
            BehaviorManagerDesigner designer = EditorContextHelper.GetDesigner(manager) as BehaviorManagerDesigner;
            // The editor call is bracketed by SaveUsedComponentsDT and RemoveUnusedComponentsDT,
            // so these three calls must keep this order.
            designer.SaveUsedComponentsDT();
            EditorContextHelper.EditValue(host.GetDesigner(component), component, "Behaviors");
            designer.RemoveUnusedComponentsDT();
        }
        static IDesignerHost GetHost(IComponent component) {
            if(component == null || component.Site == null)
                return null;
            return component.Site.GetService(typeof(IDesignerHost)) as IDesignerHost;
        }
        static BehaviorManager FindManager(IDesignerHost host) {
            // Returns the first BehaviorManager found in the container; any further ones are
            // ignored.
            foreach(IComponent item in host.Container.Components) {
                BehaviorManager manager = item as BehaviorManager;
                if(manager != null)
                    return manager;
            }
            return null;
        }
    }
    public class ClockBehaviorPropertiesOffsetUITypeEditor : DevExpress.XtraEditors.Design.TimeSpanUITypeEditor {
        public ClockBehaviorPropertiesOffsetUITypeEditor() : base() { }
    }
}
