/*
 * Adds a smart-tag panel to ComparativeSource components. The designer registers an action list
 * that exposes DataSource and ShowValues as editable properties, plus a command that opens the
 * editor for the CalculatedColumns property. The setters write to the component only when the
 * value actually differs, then report the change through EditorContextHelper.FireChanged. If the
 * component is not a ComparativeSource, the getters return defaults and the setters do nothing.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.XtraEditors.Design;

namespace DevExpress.Utils.Design {
    public class ComparativeSourceDesigner : BaseComponentDesigner {
        protected override void RegisterActionLists(DesignerActionListCollection list) {
            list.Add(new ComparativeSourceActionList(this.Component, this));
            base.RegisterActionLists(list);
        }
    }
    public class ComparativeSourceActionList : DesignerActionList {
        IDesigner designerCore;
        DevExpress.Data.ComparativeSource comparativeSource;
        public ComparativeSourceActionList(IComponent component, IDesigner designer) : base(component) {
            designerCore = designer;
            // Cast with 'as'; a null here is what every property accessor below checks for.
            comparativeSource = component as DevExpress.Data.ComparativeSource;
        }
        /// <summary>
        /// DesignerActionPropertyItem and DesignerActionMethodItem find their members by name, so
        /// these strings must match the property names and ChooseCalculatedColumns on this class.
        /// </summary>
        public override DesignerActionItemCollection GetSortedActionItems() {
            DesignerActionItemCollection items = new DesignerActionItemCollection();
            items.Add(new DesignerActionPropertyItem("DataSource", "DataSource"));
            items.Add(new DesignerActionPropertyItem("ShowValues", "ShowValues"));
            items.Add(new DesignerActionMethodItem(this, "ChooseCalculatedColumns", "Choose CalculatedColumns"));
            return items;
        }
        public void ChooseCalculatedColumns() {
            EditorContextHelper.EditValue(designerCore, comparativeSource, "CalculatedColumns");
        }
        [AttributeProvider(typeof(IListSource)), DefaultValue(null), Category("Data")]
        public object DataSource {
            get {
                if (comparativeSource == null)
                    return null;
                return comparativeSource.DataSource;
            }
            set {
                if (comparativeSource == null)
                    return;
                // Comparing first avoids a change notification when the same source is assigned
                // again.
                if (comparativeSource.DataSource != value) {
                    comparativeSource.DataSource = value;
                    EditorContextHelper.FireChanged(designerCore, comparativeSource);
                }
            }
        }
        /// <summary>
        /// The default is the enum's zero value, the same value the getter returns when there is no
        /// component.
        /// </summary>
        [DefaultValue(default(DevExpress.Data.ShowValues))]
        public ShowValues ShowValues {
            get {
                if (comparativeSource == null)
                    return default(DevExpress.Data.ShowValues);
                return comparativeSource.ShowValues;
            }
            set {
                if (comparativeSource == null)
                    return;
                if (comparativeSource.ShowValues != value) {
                    comparativeSource.ShowValues = value;
                    EditorContextHelper.FireChanged(designerCore, comparativeSource);
                }
            }
        }
    }
}
