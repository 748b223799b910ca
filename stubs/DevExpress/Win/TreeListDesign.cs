// Stand-in for DevExpress (WinForms part): the DevExpress.XtraTreeList members the design-time code (006) uses besides
// those the VB parts use: a tree bound to a list (KeyFieldName/ParentFieldName/RootValue, kept in step with the list's
// changes) or built by the virtual-tree events, focus by node, node records, column sorting, the node style event, state
// images (their room, CustomDrawNodeImages, else the image drawn) and the tree-list lookup editor.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Columns
{
    public partial class TreeListOptionsColumn { public bool AllowSort { get; set; } = true; }
    public partial class TreeListColumn
    {
        /// <summary>Sorts the nodes of each level by this column's values.</summary>
        public SortOrder SortOrder { get; set; }
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public partial class TreeListNode
    {
        /// <summary>The data record (bound tree) or virtual-tree object the node shows.</summary>
        internal object Record;
        public bool Expanded { get => Node.IsExpanded; set { if (value) Node.Expand(); else Node.Collapse(); } }
        public bool HasChildren => Node.Nodes.Count > 0;
        public TreeListNode ParentNode => Node.Parent?.Tag as TreeListNode;
        public TreeList TreeList => tree;
        public int StateImageIndex { get; set; } = -1;
        public int ImageIndex { get; set; } = -1;
    }
    public partial class TreeListNodes : IEnumerable<TreeListNode>
    {
        public int Count => nodes.Count;
        public TreeListNode this[int index] => (TreeListNode)nodes[index].Tag;
        public TreeListNode FirstNode => Count > 0 ? this[0] : null;
        IEnumerator<TreeListNode> IEnumerable<TreeListNode>.GetEnumerator() => nodes.Cast<TreeNode>().Select(n => (TreeListNode)n.Tag).GetEnumerator();
    }

    /// <summary>Asks for a node's state image (NodeImageIndex).</summary>
    public partial class GetStateImageEventArgs : EventArgs
    {
        public GetStateImageEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; }
        public int NodeImageIndex { get; set; } = -1;
    }
    public delegate void GetStateImageEventHandler(object sender, GetStateImageEventArgs e);

    /// <summary>Asks for the appearance a node's cell is shown with.</summary>
    public partial class GetCustomNodeCellStyleEventArgs : EventArgs
    {
        public GetCustomNodeCellStyleEventArgs(TreeListNode node, TreeListColumn column, AppearanceObject appearance) { Node = node; Column = column; Appearance = appearance; }
        public TreeListNode Node { get; }
        public TreeListColumn Column { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void GetCustomNodeCellStyleEventHandler(object sender, GetCustomNodeCellStyleEventArgs e);

    /// <summary>Lets the code draw a node's images.</summary>
    public partial class CustomDrawNodeImagesEventArgs : EventArgs
    {
        public CustomDrawNodeImagesEventArgs(GraphicsCache cache, TreeListNode node, Rectangle bounds) { Cache = cache; Node = node; Bounds = bounds; }
        public GraphicsCache Cache { get; }
        public TreeListNode Node { get; }
        public Rectangle Bounds { get; }
        public Point StateImageLocation => Bounds.Location;
        public bool Handled { get; set; }
    }
    public delegate void CustomDrawNodeImagesEventHandler(object sender, CustomDrawNodeImagesEventArgs e);
}

namespace DevExpress.XtraTreeList.ViewInfo
{
    /// <summary>The areas of the tree list: the scrolled area and the client area inside it.</summary>
    public partial class TreeListViewRects
    {
        public Rectangle ScrollArea { get; internal set; }
        public Rectangle Client { get; internal set; }
    }
    public partial class TreeListViewInfo
    {
        public TreeListViewInfo(TreeList treeList) { TreeList = treeList; }
        public TreeList TreeList { get; }
        public TreeListViewRects ViewRects { get; } = new TreeListViewRects();
        /// <summary>The client area within the scrolled area.</summary>
        protected virtual Rectangle CalcClientRect(Rectangle scrollRect) => scrollRect;
        public void CalcViewInfo()
        {
            ViewRects.ScrollArea = TreeList.ClientRectangle;
            ViewRects.Client = CalcClientRect(ViewRects.ScrollArea);
        }
    }
}

namespace DevExpress.XtraTreeList.Painter
{
    /// <summary>Draws what the tree list itself does not: the background of its client area.</summary>
    public partial class TreeListPainter
    {
        /// <summary>
        /// This draws nothing, and the stub's TreeList never calls it, whereas the DevExpress
        /// painter draws the control.
        /// </summary>
        public virtual void DoDraw(DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo viewInfo, GraphicsCache cache) { }
    }
}

namespace DevExpress.XtraTreeList
{
    public enum TreeListViewStyle { Default, TreeList, TreeView }
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }

    public partial class TreeListOptionsBehavior { public bool ReadOnly { get; set; } }
    public partial class TreeListOptionsView
    {
        public DrawFocusRectStyle FocusRectStyle { get; set; } = DrawFocusRectStyle.CellFocus;
        /// <summary>
        /// ShowButtons, ShowRoot and FocusRectStyle are only stored here. The TreeView's plus/minus
        /// buttons and root lines stay as they are, unlike DevExpress.
        /// </summary>
        public bool ShowButtons { get; set; } = true;
        public bool ShowRoot { get; set; } = true;
    }

    public partial class FocusedNodeChangedEventArgs : EventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    /// <summary>Virtual tree: asks for the child objects of an object (the data source object for the top level).</summary>
    public partial class VirtualTreeGetChildNodesInfo
    {
        public VirtualTreeGetChildNodesInfo(object node) { Node = node; }
        public object Node { get; }
        public IList Children { get; set; }
    }
    public delegate void VirtualTreeGetChildNodesEventHandler(object sender, VirtualTreeGetChildNodesInfo e);
    /// <summary>Virtual tree: asks for the value of a column in an object's node.</summary>
    public partial class VirtualTreeGetCellValueInfo
    {
        public VirtualTreeGetCellValueInfo(object node, TreeListColumn column) { Node = node; Column = column; }
        public object Node { get; }
        public TreeListColumn Column { get; }
        public object CellData { get; set; }
    }
    public delegate void VirtualTreeGetCellValueEventHandler(object sender, VirtualTreeGetCellValueInfo e);

    public partial class TreeList
    {
        object dataSource;
        string keyFieldName = "ID", parentFieldName = "ParentID";
        object rootValue = 0;
        bool building;
        TreeListNode lastFocused;
        IBindingList watchedList;
        INotifyCollectionChanged watchedCollection;
        DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo viewInfo;
        DevExpress.XtraTreeList.Painter.TreeListPainter painter;

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event GetStateImageEventHandler GetStateImage;
        public event GetCustomNodeCellStyleEventHandler NodeCellStyle;
        public event CustomDrawNodeImagesEventHandler CustomDrawNodeImages;
        public event VirtualTreeGetChildNodesEventHandler VirtualTreeGetChildNodes;
        public event VirtualTreeGetCellValueEventHandler VirtualTreeGetCellValue;

        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        /// <summary>
        /// EnableImprovedColumnSizing and ViewStyle are only stored and change nothing in this
        /// stub, whereas DevExpress applies them.
        /// </summary>
        public bool EnableImprovedColumnSizing { get; set; }
        public TreeListViewStyle ViewStyle { get; set; }
        public new object StateImageList { get; set; }
        public object ColumnsImageList { get; set; }
        public string ImageIndexFieldName { get; set; } = "ImageIndex";
        public int RowHeight { get => ItemHeight; set { if (value > 0) ItemHeight = value; } }

        /// <summary>The records the tree shows: a list (each record a node, placed under the record whose key its parent
        /// field names), or any other object whose nodes the virtual-tree events give.</summary>
        public object DataSource { get => dataSource; set { dataSource = value; Watch(); RefreshDataSource(); } }
        public string KeyFieldName { get => keyFieldName; set { keyFieldName = value ?? ""; RefreshDataSource(); } }
        public string ParentFieldName { get => parentFieldName; set { parentFieldName = value ?? ""; RefreshDataSource(); } }
        /// <summary>The parent value of the top-level records.</summary>
        public object RootValue { get => rootValue; set { rootValue = value; RefreshDataSource(); } }

        public TreeListNode FocusedNode
        {
            get => SelectedNode?.Tag as TreeListNode;
            set => SelectedNode = value?.Node;
        }
        public object GetDataRecordByNode(TreeListNode node) => node?.Record;
        public object GetFocusedRow() => GetDataRecordByNode(FocusedNode);
        /// <summary>The node that shows a record, or null.</summary>
        public TreeListNode FindNodeByRecord(object record) => AllNodes.FirstOrDefault(n => Equals(n.Record, record));
        /// <summary>Every node of the tree, each before its children.</summary>
        internal IEnumerable<TreeListNode> AllNodes => All(base.Nodes);

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (building) return;
            var now = FocusedNode;
            if (now == lastFocused) return;
            var old = lastFocused;
            lastFocused = now;
            RaiseFocusedNodeChanged(old, now);
        }
        protected virtual void RaiseFocusedNodeChanged(TreeListNode oldNode, TreeListNode newNode) => FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(oldNode, newNode));

        void Watch()
        {
            if (watchedList != null) watchedList.ListChanged -= OnSourceChanged;
            if (watchedCollection != null) watchedCollection.CollectionChanged -= OnSourceCollectionChanged;
            watchedList = null; watchedCollection = null;
            var list = SourceList();
            if (list is IBindingList bl) { watchedList = bl; bl.ListChanged += OnSourceChanged; }
            else if (list is INotifyCollectionChanged nc) { watchedCollection = nc; nc.CollectionChanged += OnSourceCollectionChanged; }
        }
        void OnSourceChanged(object sender, ListChangedEventArgs e) => RefreshDataSource();
        void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) => RefreshDataSource();
        IList SourceList() => dataSource is IList l ? l : dataSource is IListSource ls ? ls.GetList() : null;

        /// <summary>Builds the nodes again from the data source, keeping the focused record and the expanded records.</summary>
        public void RefreshDataSource()
        {
            if (dataSource == null) return;
            var focused = FocusedNode?.Record;
            var expanded = new HashSet<object>(All(base.Nodes).Where(n => n.Expanded && n.Record != null).Select(n => n.Record));
            building = true;
            BeginUpdate();
            try
            {
                base.Nodes.Clear();
                var list = SourceList();
                if (list != null) BuildBound(list);
                else if (VirtualTreeGetChildNodes != null) BuildVirtual(dataSource, Nodes, 0);
                foreach (var n in All(base.Nodes)) { ApplyStyle(n); if (expanded.Contains(n.Record)) n.Expanded = true; }
            }
            finally { EndUpdate(); building = false; }
            var again = focused == null ? null : FindNodeByRecord(focused);
            if (again != null) FocusedNode = again;
            else if (FocusedNode != lastFocused) { var old = lastFocused; lastFocused = FocusedNode; RaiseFocusedNodeChanged(old, lastFocused); }
        }
        object Field(object record, string name) => string.IsNullOrEmpty(name) ? null : RepositoryItemLookUpEditBase.Field(record, name);
        TreeListNode MakeNode(object record, Func<TreeListColumn, object> value)
        {
            return new TreeListNode(this, Columns.Cast<TreeListColumn>().Select(value).ToArray()) { Record = record };
        }
        void BuildBound(IList list)
        {
            var records = list.Cast<object>().ToList();
            var byKey = new Dictionary<object, TreeListNode>();
            var made = records.Select(r => MakeNode(r, c => Field(r, c.FieldName))).ToList();
            for (int i = 0; i < records.Count; i++) { var k = Field(records[i], keyFieldName); if (k != null && !byKey.ContainsKey(k)) byKey[k] = made[i]; }
            var children = new Dictionary<TreeListNode, List<TreeListNode>>();
            var roots = new List<TreeListNode>();
            for (int i = 0; i < records.Count; i++)
            {
                var p = Field(records[i], parentFieldName);
                if (p == null || RepositoryItemLookUpEditBase.SameValue(p, rootValue) || !byKey.TryGetValue(p, out var parent) || parent == made[i]) roots.Add(made[i]);
                else { if (!children.TryGetValue(parent, out var c)) children[parent] = c = new List<TreeListNode>(); c.Add(made[i]); }
            }
            void Add(TreeListNodes to, List<TreeListNode> nodes) { foreach (var n in Sorted(nodes)) { to.Add(n); if (children.TryGetValue(n, out var c)) Add(n.Nodes, c); } }
            Add(Nodes, roots);
        }
        void BuildVirtual(object parent, TreeListNodes to, int depth)
        {
            // Every level is requested at once when the nodes are built, down to 64 levels, and
            // each node's cell values are fetched once. DevExpress's virtual mode asks on demand
            // as nodes are expanded and shown.
            if (depth > 64) return;
            var e = new VirtualTreeGetChildNodesInfo(parent);
            VirtualTreeGetChildNodes?.Invoke(this, e);
            if (e.Children == null) return;
            var made = e.Children.Cast<object>().Select(o => MakeNode(o, c => { var v = new VirtualTreeGetCellValueInfo(o, c); VirtualTreeGetCellValue?.Invoke(this, v); return v.CellData; })).ToList();
            foreach (var n in Sorted(made)) { to.Add(n); BuildVirtual(n.Record, n.Nodes, depth + 1); }
        }
        /// <summary>The nodes of a level in the order of the sorted columns.</summary>
        IEnumerable<TreeListNode> Sorted(List<TreeListNode> nodes)
        {
            // Sorting is applied only when nodes are built, so a changed SortOrder takes effect at
            // the next RefreshDataSource; DevExpress re-sorts at once.
            var sorts = Columns.Cast<TreeListColumn>().Where(c => c.SortOrder != SortOrder.None).ToList();
            IOrderedEnumerable<TreeListNode> sorted = null;
            foreach (var c in sorts)
            {
                Func<TreeListNode, object> key = n => n.GetValue(c);
                bool desc = c.SortOrder == SortOrder.Descending;
                sorted = sorted == null ? (desc ? nodes.OrderByDescending(key, ValueComparer.Instance) : nodes.OrderBy(key, ValueComparer.Instance))
                                        : (desc ? sorted.ThenByDescending(key, ValueComparer.Instance) : sorted.ThenBy(key, ValueComparer.Instance));
            }
            return (IEnumerable<TreeListNode>)sorted ?? nodes;
        }
        sealed class ValueComparer : IComparer<object>
        {
            public static readonly ValueComparer Instance = new ValueComparer();
            public int Compare(object a, object b) => a == null ? (b == null ? 0 : -1) : b == null ? 1 : a is IComparable ca && a.GetType() == b.GetType() ? ca.CompareTo(b) : string.CompareOrdinal(Convert.ToString(a), Convert.ToString(b));
        }
        /// <summary>Shows the node's text, then gives NodeCellStyle and GetStateImage their say.</summary>
        void ApplyStyle(TreeListNode n)
        {
            ShowNode(n);
            if (NodeCellStyle != null)
            {
                var a = new AppearanceObject();
                // This is raised once per node when nodes are built, with the first visible
                // column, and the appearance colours the whole node. DevExpress raises it for
                // every cell as it is painted.
                NodeCellStyle(this, new GetCustomNodeCellStyleEventArgs(n, Columns.Cast<TreeListColumn>().FirstOrDefault(c => c.Visible), a));
                ShowAppearance(n, a);
            }
            // The state image is asked for only when nodes are built, not at each paint as in
            // DevExpress, so a changed image shows after RefreshDataSource.
            if (GetStateImage != null) { var e = new GetStateImageEventArgs(n); GetStateImage(this, e); n.StateImageIndex = e.NodeImageIndex; }
            ShowStateImageRoom(n);
        }
        /// <summary>A node with a state image gets its room before the text: the tree view's own state image, a blank
        /// of the state images' size, which OnPaint draws over.</summary>
        void ShowStateImageRoom(TreeListNode n)
        {
            bool room = StateImageList != null && n.StateImageIndex >= 0;
            if (room && base.StateImageList == null) base.StateImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit, ImageSize = StateImageSize, Images = { new Bitmap(StateImageSize.Width, StateImageSize.Height) } };
            n.Node.StateImageIndex = room ? 0 : -1;
        }
        Size StateImageSize => StateImageList is ImageList l ? l.ImageSize : StateImageList is ImageCollection c ? c.ImageSize : new Size(16, 16);
        /// <summary>Draws the state image of each shown node in its room, unless a CustomDrawNodeImages handler did.</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (StateImageList == null) return;
            var size = StateImageSize;
            using (var cache = new GraphicsCache(e))
                foreach (var n in AllNodes.Where(x => x.StateImageIndex >= 0 && x.Node.IsVisible))
                {
                    var b = n.Node.Bounds;
                    var a = new CustomDrawNodeImagesEventArgs(cache, n, new Rectangle(b.X - size.Width - 1, b.Y + (b.Height - size.Height) / 2, size.Width, size.Height));
                    CustomDrawNodeImages?.Invoke(this, a);
                    if (!a.Handled) cache.Paint.DrawImage(cache.Graphics, ImageCollection.GetImageListImage(StateImageList, n.StateImageIndex), a.Bounds);
                }
        }

        public DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo ViewInfo => viewInfo ?? (viewInfo = CreateViewInfo());
        protected virtual DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo CreateViewInfo() => new DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo(this);
        protected DevExpress.XtraTreeList.Painter.TreeListPainter Painter => painter ?? (painter = CreatePainter());
        protected virtual DevExpress.XtraTreeList.Painter.TreeListPainter CreatePainter() => new DevExpress.XtraTreeList.Painter.TreeListPainter();
        /// <summary>The area the nodes scroll in.</summary>
        protected virtual Rectangle CalcScrollClientRect() => ClientRectangle;
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); ViewInfo.CalcViewInfo(); }
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    /// <summary>A lookup editor whose drop-down is a tree list; EditValue is the chosen node's ValueMember.</summary>
    public partial class TreeListLookUpEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItemCore() => new RepositoryItemTreeListLookUpEdit();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemTreeListLookUpEdit Properties => (RepositoryItemTreeListLookUpEdit)Item;
        protected override bool ForceReadOnlyText => true;
        public event DevExpress.XtraEditors.Controls.CustomDisplayTextEventHandler CustomDisplayText;
        protected override string GetDisplayText()
        {
            var e = new DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs(EditValue, Properties.GetDisplayText(EditValue));
            CustomDisplayText?.Invoke(this, e);
            return e.DisplayText;
        }
        protected override Control CreatePopupContent()
        {
            var tree = Properties.TreeList;
            tree.RefreshDataSource();
            tree.ExpandAll();
            var node = Properties.FindNode(EditValue);
            if (node != null) tree.FocusedNode = node;
            tree.NodeMouseDoubleClick -= OnPick; tree.NodeMouseDoubleClick += OnPick;
            if (tree.Height < 100) tree.Height = 220;
            return tree;
        }
        void OnPick(object sender, TreeNodeMouseClickEventArgs e) => ClosePopup();
        protected override object GetPopupValue() => Properties.TreeList.FocusedNode == null ? EditValue : Properties.ValueOf(Properties.TreeList.FocusedNode);
        protected override void OnPopupClosing() => Properties.TreeList.Parent?.Controls.Remove(Properties.TreeList);
    }
}

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>The settings of the tree-list lookup: its tree list and which columns give the value and the text.</summary>
    public partial class RepositoryItemTreeListLookUpEdit : RepositoryItemPopupBase
    {
        object dataSource;
        public DevExpress.XtraTreeList.TreeList TreeList { get; } = new DevExpress.XtraTreeList.TreeList { BorderStyle = System.Windows.Forms.BorderStyle.None };
        public string DisplayMember { get; set; } = "";
        public string ValueMember { get; set; } = "";
        public object DataSource { get => dataSource; set { dataSource = value; TreeList.DataSource = value; } }
        internal object ValueOf(TreeListNode n) => Cell(n, ValueMember);
        object Cell(TreeListNode n, string member)
        {
            var c = TreeList.Columns.Cast<TreeListColumn>().FirstOrDefault(x => string.Equals(x.FieldName, member, StringComparison.OrdinalIgnoreCase));
            return c != null ? n.GetValue(c) : RepositoryItemLookUpEditBase.Field(TreeList.GetDataRecordByNode(n), member);
        }
        internal TreeListNode FindNode(object value) => value == null ? null : TreeList.AllNodes.FirstOrDefault(n => RepositoryItemLookUpEditBase.SameValue(ValueOf(n), value));
        public override string GetDisplayText(object editValue)
        {
            var n = FindNode(editValue);
            return n != null ? Convert.ToString(Cell(n, DisplayMember)) : base.GetDisplayText(editValue);
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>Lets the code change the text an editor shows for a value.</summary>
    public partial class CustomDisplayTextEventArgs : EventArgs
    {
        public CustomDisplayTextEventArgs(object value, string displayText) { Value = value; DisplayText = displayText; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }
    public delegate void CustomDisplayTextEventHandler(object sender, CustomDisplayTextEventArgs e);
}

