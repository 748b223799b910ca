/*
 * Component designer for the transition manager. It adds a TransitionControlDesignerActionList,
 * bound to the component and this designer, ahead of the base designer's action lists.
 */
using DevExpress.XtraEditors.Palette;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

namespace DevExpress.Utils.Design {
    public class TransitionManagerDesigner : BaseComponentDesigner {
        public TransitionManagerDesigner() { }
        protected override void RegisterActionLists(DesignerActionListCollection list) {
            list.Add(new TransitionControlDesignerActionList(Component, this));
            base.RegisterActionLists(list);
        }
    }
}
