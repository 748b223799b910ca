/*
 * Collection editor for group box buttons. It offers a single item type, GroupBoxButton, and
 * creates each new item with that type's parameterless constructor, whatever type is requested;
 * live updates are turned on.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using DevExpress.XtraEditors;
using DevExpress.LookAndFeel.Design;
using DevExpress.Utils.Menu;
namespace DevExpress.XtraEditors.Design {
    public class GroupBoxButtonCollectionEditor : DevExpress.Utils.Design.DXCollectionEditorBase {
        public GroupBoxButtonCollectionEditor(Type type) : base(type) { }
        /// <summary>
        /// A single-entry array, so the editor's add list shows only one type.
        /// </summary>
        protected override Type[] CreateNewItemTypes() {
            return new Type[] { typeof(ButtonsPanelControl.GroupBoxButton) };
        }
        protected override object CreateCustomInstance(Type itemType) {
            return new ButtonsPanelControl.GroupBoxButton();
        }
        protected override bool AllowLiveUpdates { get { return true; } }
    }
}
