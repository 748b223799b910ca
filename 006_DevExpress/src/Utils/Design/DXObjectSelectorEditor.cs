/*
 * Shows the choices of a standard ObjectSelectorEditor in a DevExpress tree lookup. The wrapped
 * editor's non-public FillTreeWithData method is called by reflection to fill a selector control.
 * The resulting node collection is then served to the tree list in virtual mode: GetChildNodes
 * supplies child collections, and GetCellValue reads text and value from each node. The
 * AddSelectorNode extension uses the DX node-adding path when the selector is a DXSelectorControl,
 * and the selector's own AddNode otherwise.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using DevExpress.XtraTreeList;
using System.Windows.Forms;
using System.ComponentModel.Design;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraEditors.Repository;
using System.Drawing.Design;
using DevExpress.Data.Helpers;
using System.Reflection.Emit;


namespace DevExpress.Utils.Design {
    public class DXObjectSelectorEditor : TreeListLookUpEdit {
        public class SelectorNode {
            public int ID { get; set; }
            public int ParentID { get; set; }
            public string Text { get; set; }
            public object Value { get; set; }
        }
        /// <summary>
        /// Sets up a tree view with no column headers and subscribes the virtual-tree handlers. It
        /// loads the nodes, then adds a visible Text column and a hidden value column whose field
        /// names match DisplayMember and ValueMember.
        /// </summary>
        public DXObjectSelectorEditor(ObjectSelectorEditor editor, ITypeDescriptorContext context, IServiceProvider provider) {
            this.Context = context;
            this.Provider = provider;
            this.Editor = editor;
            Properties.DisplayMember = "Text";
            Properties.ValueMember = "value";
            Properties.TreeList.ViewStyle = DevExpress.XtraTreeList.TreeListViewStyle.TreeView;
            Properties.TreeList.OptionsView.ShowVertLines = false;
            Properties.TreeList.OptionsView.ShowHorzLines = false;
            Properties.TreeList.OptionsView.ShowIndicator = false;
            Properties.TreeList.OptionsView.ShowColumns = false;
            Properties.TreeList.VirtualTreeGetChildNodes += new VirtualTreeGetChildNodesEventHandler(GetChildNodes);
            Properties.TreeList.VirtualTreeGetCellValue += new VirtualTreeGetCellValueEventHandler(GetCellValue);
            Properties.TreeList.ImageIndexFieldName = "ImageIndex";
            RefreshData();
            Properties.TreeList.Columns.Add(new TreeListColumn() { FieldName = "Text", Visible = true, VisibleIndex = 0 });
            Properties.TreeList.Columns.Add(new TreeListColumn() { FieldName = "value", Visible = false, VisibleIndex = -1 });
        }

        /// <summary>
        /// Runs for each node and column; the Text column reads the node's TreeNode text, and the
        /// value column reads the selector node's value field.
        /// </summary>
        void GetCellValue(object sender, VirtualTreeGetCellValueInfo e) {
            if (e.Column.FieldName == "Text")
                e.CellData = ((TreeNode)e.Node).Text;
            else if (e.Column.FieldName == "value")
                e.CellData = ((ObjectSelectorEditor.SelectorNode)e.Node).value;
        }

        void OnBeforePopup(object sender, EventArgs e) {
        }
        /// <summary>
        /// A null node, or one that is not a selector node, stands for the root and gets the
        /// top-level Nodes collection; any other node returns its own children.
        /// </summary>
        void GetChildNodes(object sender, DevExpress.XtraTreeList.VirtualTreeGetChildNodesInfo e) {
            ObjectSelectorEditor.SelectorNode sn = e.Node as ObjectSelectorEditor.SelectorNode;
            TreeNodeCollection nodes = sn == null ? Nodes : sn.Nodes;
            e.Children = nodes;
        }
        public ITypeDescriptorContext Context { get; private set; }
        public IServiceProvider Provider { get; private set; }
        public ObjectSelectorEditor Editor { get; private set; }

        protected TreeNodeCollection Nodes { get; private set; }
        /// <summary>
        /// Returns null when the wrapped editor has no FillTreeWithData instance method. The node
        /// collection is read from the selector before the selector is disposed, and the tree list
        /// shares its image list.
        /// </summary>
        protected virtual TreeNodeCollection GetNodes() {
            DXSelectorControl selector = new DXSelectorControl(Editor);
            MethodInfo fillTreeMethod = Editor.GetType().GetMethod("FillTreeWithData", BindingFlags.Instance | BindingFlags.NonPublic);
            if (fillTreeMethod == null)
                return null;
            fillTreeMethod.Invoke(Editor, new object[] { selector, Context, Provider });
            TreeNodeCollection nodes = selector.Nodes;
            Properties.TreeList.StateImageList = selector.ImageList;
            Properties.TreeList.ColumnsImageList = selector.ImageList;
            selector.Dispose();
            return nodes;
        }
        /// <summary>
        /// Only a placeholder object is assigned as the data source; the rows come from the
        /// virtual-tree handlers, which read Nodes.
        /// </summary>
        internal void RefreshData() {
            Nodes = GetNodes();
            Properties.DataSource = new object();
        }
        protected bool SubObjectSelector { get { return Editor.SubObjectSelector; } }
        public interface IDXObjectSelector {
            object SetValue(ITypeDescriptorContext context, IServiceProvider provider, object oldValue, object newValue);
        }
        public interface ISelectorControl {
            ObjectSelectorEditor.SelectorNode AddSelectorNode(string text, object value, ObjectSelectorEditor.SelectorNode parent);
        }
        /// <summary>
        /// Selector whose AddSelectorNode adds the new node under its parent, or at the root when
        /// the parent is null, and then sets its text and value.
        /// </summary>
        public class DXSelectorControl : ObjectSelectorEditor.Selector, ISelectorControl {
            public DXSelectorControl(ObjectSelectorEditor editor): base(editor) { }
            ObjectSelectorEditor.SelectorNode ISelectorControl.AddSelectorNode(string text, object value, ObjectSelectorEditor.SelectorNode parent) {
                ObjectSelectorEditor.SelectorNode result = new ObjectSelectorEditor.SelectorNode(text, value);
                if (parent != null)
                    parent.Nodes.Add(result);
                else
                    this.Nodes.Add(result);
                result.Text = text;
                result.value = value;
                return result;
            }
        }
    }
    /// <summary>
    /// Uses the DX interface when the selector implements it and falls back to the selector's own
    /// AddNode otherwise.
    /// </summary>
    public static class DXSelectorControlExtension {
        public static ObjectSelectorEditor.SelectorNode AddSelectorNode(this ObjectSelectorEditor.Selector selector, string text, object value,
            ObjectSelectorEditor.SelectorNode parent) {
            DXObjectSelectorEditor.ISelectorControl resultControl = selector as DXObjectSelectorEditor.ISelectorControl;
            if (resultControl != null)
                return resultControl.AddSelectorNode(text, value, parent);
            return selector.AddNode(text, value, parent);
        }
    }
}
