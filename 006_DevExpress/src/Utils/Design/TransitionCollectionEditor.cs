/*
 * Collection editor for transitions. It declares Transition as both the item type and the only
 * type offered for new items, and it creates each new item with Transition's parameterless
 * constructor.
 */
using DevExpress.Utils.Animation;
using System;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public class TransitionCollectionEditor : DXCollectionEditorBase {
        public TransitionCollectionEditor(Type type)
            : base(type) {
        }
        protected override Type CreateCollectionItemType() {
            return typeof(DevExpress.Utils.Animation.Transition);
        }
        protected override Type[] CreateNewItemTypes() {
            return new Type[] { typeof(Transition) };
        }
        protected override object CreateCustomInstance(Type itemType) {
            return new Transition();
        }
    }
}
