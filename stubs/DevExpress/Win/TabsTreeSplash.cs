// Stand-in for DevExpress (WinForms part): DevExpress.XtraTab (a TabControl), DevExpress.XtraTreeList (a TreeView whose
// node text is the node's column values), DevExpress.XtraSplashScreen and DevExpress.XtraWaitForm (a small modeless wait form).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTab
{
    public enum ClosePageButtonShowMode { Default, InActiveTabPageHeaderAndOnMouseHover }
    public partial class XtraTabPage : TabPage
    {
    }
    public partial class XtraTabPageCollection : IEnumerable
    {
        readonly XtraTabControl owner;
        internal XtraTabPageCollection(XtraTabControl owner) { this.owner = owner; }
        TabControl.TabPageCollection Pages => owner.BasePages;
        public XtraTabPage this[int index] => (XtraTabPage)Pages[index];
        public void Add(XtraTabPage page) => Pages.Add(page);
        public void Remove(XtraTabPage page) => Pages.Remove(page);
        public void Clear() => Pages.Clear();
        public IEnumerator GetEnumerator() => Pages.GetEnumerator();
    }

    /// <summary>Tab pages; a middle click (or the page's context menu) on a header raises CloseButtonClick.</summary>
    public partial class XtraTabControl : TabControl, ISupportInitialize
    {
        public XtraTabControl() { TabPages = new XtraTabPageCollection(this); }
        internal TabPageCollection BasePages => base.TabPages;
        public new XtraTabPageCollection TabPages { get; }
        public XtraTabPage SelectedTabPage { get => (XtraTabPage)base.SelectedTab; set => base.SelectedTab = value; }
        public ClosePageButtonShowMode ClosePageButtonShowMode { get; set; }
        /// <summary>False hides the tab headers (the pages stay).</summary>
        public DefaultBoolean ShowTabHeader
        {
            // Only a setter exists here, whereas DevExpress lets ShowTabHeader also be read; False
            // squeezes the headers to a flat 0x1 strip rather than removing them.
            set
            {
                if (value == DefaultBoolean.False) { Appearance = TabAppearance.FlatButtons; ItemSize = new Size(0, 1); SizeMode = TabSizeMode.Fixed; }
                else { Appearance = TabAppearance.Normal; SizeMode = TabSizeMode.Normal; }
            }
        }
        /// <summary>
        /// This stub draws no close button. The event is raised only when the middle button is
        /// released over a header while ClosePageButtonShowMode is not Default. DevExpress raises
        /// it when a page header's close button is clicked.
        /// </summary>
        public event EventHandler CloseButtonClick;
        public void BeginUpdate() => SuspendLayout();
        public void EndUpdate() => ResumeLayout();
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Middle || ClosePageButtonShowMode == ClosePageButtonShowMode.Default) return;
            for (int i = 0; i < TabCount; i++)
                if (GetTabRect(i).Contains(e.Location)) CloseButtonClick?.Invoke(this, new DevExpress.XtraTab.ViewInfo.ClosePageButtonEventArgs(TabPages[i]));
        }
    }
}

namespace DevExpress.XtraTab.ViewInfo
{
    public partial class ClosePageButtonEventArgs : EventArgs
    {
        public ClosePageButtonEventArgs(DevExpress.XtraTab.XtraTabPage page) { Page = page; }
        public object Page { get; }
    }
}

namespace DevExpress.XtraTreeList.Columns
{
    public partial class TreeListOptionsColumn { public bool AllowEdit { get; set; } = true; public bool ReadOnly { get; set; } }
    public partial class TreeListColumn : Component
    {
        public string Name { get; set; }
        public string Caption { get; set; }
        public string FieldName { get; set; }
        /// <summary>
        /// Visible and VisibleIndex are independent here, so a Visible column left at -1 is shown
        /// first. In DevExpress, setting Visible assigns a VisibleIndex, and a hidden column has
        /// -1.
        /// </summary>
        public bool Visible { get; set; }
        public int VisibleIndex { get; set; } = -1;
        public int Width { get; set; } = 75;
        public FormatInfo Format { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public DevExpress.XtraTreeList.Data.UnboundColumnType UnboundType { get; set; }
        public int AbsoluteIndex { get; internal set; }
    }
    public partial class TreeListColumnCollection : CollectionBase
    {
        public TreeListColumn this[string fieldName] => List.Cast<TreeListColumn>().FirstOrDefault(c => c.FieldName == fieldName || c.Name == fieldName);
        public int Add(TreeListColumn column) { column.AbsoluteIndex = List.Count; return List.Add(column); }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) Add(c); }
        public int IndexOf(TreeListColumn column) => List.IndexOf(column);
    }
}

namespace DevExpress.XtraTreeList.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.XtraTreeList.Nodes
{
    /// <summary>A node: its column values and child nodes.</summary>
    public partial class TreeListNode
    {
        internal readonly TreeNode Node;
        internal readonly object[] Values;
        readonly TreeList tree;
        internal TreeListNode(TreeList tree, object[] values) { this.tree = tree; Values = values; Node = new TreeNode { Tag = this }; Nodes = new TreeListNodes(tree, Node.Nodes); }
        public TreeListNodes Nodes { get; }
        public int Level => Node.Level;
        public object Tag { get; set; }
        public object this[object column] => GetValue(column);
        int Index(object column) => column is int i ? i : column is TreeListColumn c ? tree.Columns.IndexOf(c) : tree.Columns.IndexOf(tree.Columns[Convert.ToString(column)]);
        public object GetValue(object column) { int i = Index(column); return i >= 0 && i < Values.Length ? Values[i] : null; }
    }
    public partial class TreeListNodes : IEnumerable
    {
        readonly TreeList tree; readonly TreeNodeCollection nodes;
        internal TreeListNodes(TreeList tree, TreeNodeCollection nodes) { this.tree = tree; this.nodes = nodes; }
        internal void Add(TreeListNode node) => nodes.Add(node.Node);
        public void Clear() => nodes.Clear();
        public IEnumerator GetEnumerator() => nodes.Cast<TreeNode>().Select(n => n.Tag).GetEnumerator();
    }
}

namespace DevExpress.XtraTreeList
{
    public enum HitInfoType { None, Empty, Cell, Column, Button, RowIndicator, Row, Band }
    public partial class TreeListHitInfo
    {
        public HitInfoType HitInfoType { get; internal set; }
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
        public Point MousePoint { get; internal set; }
    }
    public partial class CustomDrawNodeCellEventArgs : EventArgs
    {
        public CustomDrawNodeCellEventArgs(TreeListNode node, AppearanceObject appearance, string cellText) { Node = node; Appearance = appearance; CellText = cellText; }
        public TreeListNode Node { get; }
        public AppearanceObject Appearance { get; }
        public string CellText { get; set; }
    }
    public delegate void CustomDrawNodeCellEventHandler(object sender, CustomDrawNodeCellEventArgs e);
    public partial class TreeListMenu : DevExpress.Utils.Menu.DXPopupMenu { }
    public partial class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(TreeListMenu menu, Point point) { Menu = menu; Point = point; }
        public TreeListMenu Menu { get; }
        public Point Point { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
    public partial class TreeListOptionsBehavior { public bool Editable { get; set; } = true; }
    public partial class TreeListOptionsView { public bool ShowColumns { get; set; } = true; public bool ShowHorzLines { get; set; } = true; public bool ShowVertLines { get; set; } = true; public bool ShowIndicator { get; set; } = true; }
    public partial class TreeListOptionsSelection { public bool EnableAppearanceFocusedCell { get; set; } = true; }

    /// <summary>A tree of nodes with column values; each node shows its visible columns' values side by side.</summary>
    public partial class TreeList : TreeView, ISupportInitialize
    {
        public TreeList() { Nodes = new TreeListNodes(this, base.Nodes); HideSelection = false; FullRowSelect = true; }
        public new TreeListNodes Nodes { get; }
        public TreeListColumnCollection Columns { get; } = new TreeListColumnCollection();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public event CustomDrawNodeCellEventHandler CustomDrawNodeCell;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode)
        {
            var values = nodeData as object[] ?? new[] { nodeData };
            var node = new TreeListNode(this, values);
            (parentNode?.Nodes ?? Nodes).Add(node);
            ShowNode(node);
            return node;
        }
        static IEnumerable<TreeListNode> All(TreeNodeCollection nodes) => nodes.Cast<TreeNode>().SelectMany(n => new[] { (TreeListNode)n.Tag }.Concat(All(n.Nodes)));
        public void BeginUnboundLoad() => BeginUpdate();
        public void EndUnboundLoad() { foreach (var n in All(base.Nodes)) ShowNode(n); EndUpdate(); }
        /// <summary>
        /// This does nothing in this stub, whereas DevExpress resizes the columns to fit their
        /// contents.
        /// </summary>
        public void BestFitColumns() { }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>Shows a node's visible column values and the colours CustomDrawNodeCell gives it.</summary>
        internal void ShowNode(TreeListNode n)
        {
            var cols = Columns.Cast<TreeListColumn>().Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
            var texts = cols.Select(c => { int i = Columns.IndexOf(c); return i < n.Values.Length ? c.Format.GetDisplayText(n.Values[i]) : ""; }).Where(t => !string.IsNullOrEmpty(t));
            // There is no column grid here. The node's one TreeView text joins the non-empty
            // display texts of the visible columns with three spaces, or all values when no column
            // is visible. DevExpress draws each column in its own cell.
            n.Node.Text = cols.Count == 0 ? string.Join("   ", n.Values.Select(Convert.ToString)) : string.Join("   ", texts);
            if (CustomDrawNodeCell != null)
            {
                var a = new AppearanceObject();
                // This is raised once per node when its text is set, not for each cell while
                // painting as in DevExpress. A CellText the handler sets is ignored; only the fore
                // colour, back colour and font are applied.
                CustomDrawNodeCell(this, new CustomDrawNodeCellEventArgs(n, a, n.Node.Text));
                ShowAppearance(n, a);
            }
        }
        /// <summary>Shows a node in the colours and font a handler set in the appearance.</summary>
        void ShowAppearance(TreeListNode n, AppearanceObject a)
        {
            if (!a.ForeColor.IsEmpty) n.Node.ForeColor = a.ForeColor;
            if (!a.BackColor.IsEmpty) n.Node.BackColor = a.BackColor;
            if (a.Options.UseFont) n.Node.NodeFont = a.Font;
        }
        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var h = HitTest(pt);
            var node = h.Node?.Tag as TreeListNode;
            // Column is always the first visible column, and HitInfoType is only Empty or Cell.
            // DevExpress reports the column and element actually under the point.
            return new TreeListHitInfo { Node = node, MousePoint = pt, Column = Columns.Cast<TreeListColumn>().FirstOrDefault(c => c.Visible), HitInfoType = node == null ? HitInfoType.Empty : HitInfoType.Cell };
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Right || PopupMenuShowing == null) return;
            var n = HitTest(e.Location).Node;
            if (n != null) SelectedNode = n;
            var a = new PopupMenuShowingEventArgs(new TreeListMenu(), e.Location);
            PopupMenuShowing(this, a);
            if (a.Allow && a.Menu.Items.Count > 0) a.Menu.ShowPopup(this, e.Location);
        }
    }
}

namespace DevExpress.XtraWaitForm
{
    /// <summary>The base of the wait forms the splash screen manager shows.</summary>
    public partial class WaitForm : DevExpress.XtraEditors.XtraForm
    {
        public WaitForm() { FormBorderStyle = FormBorderStyle.FixedToolWindow; StartPosition = FormStartPosition.CenterParent; ShowInTaskbar = false; ControlBox = false; }
        public virtual void SetCaption(string caption) { Text = caption; }
        public virtual void SetDescription(string description) { }
    }
}

namespace DevExpress.XtraSplashScreen
{
    /// <summary>Shows its wait form (an instance of the given type) over the parent, and closes it.</summary>
    public partial class SplashScreenManager : Component
    {
        readonly Control parent; readonly Type formType;
        Form form;
        /// <summary>
        /// useFadeIn and useFadeOut are ignored. The form is created and shown on the parent's
        /// thread, not on a separate thread as DevExpress does.
        /// </summary>
        public SplashScreenManager(Control parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut) { parent = parentForm; formType = splashFormType; }
        public SplashScreenManager(Control parentControl, Type splashFormType, bool useFadeIn, bool useFadeOut, Type parentType) : this(parentControl, splashFormType, useFadeIn, useFadeOut) { }
        /// <summary>
        /// This is only stored; the form closes at once, with no delay.
        /// </summary>
        public int ClosingDelay { get; set; }
        public bool IsSplashFormVisible => form != null && !form.IsDisposed && form.Visible;
        void OnFormThread(Action action) { if (form != null && form.InvokeRequired) form.Invoke(action); else action(); }
        public void ShowWaitForm()
        {
            if (IsSplashFormVisible) return;
            if (parent != null && parent.InvokeRequired) { parent.Invoke(new Action(ShowWaitForm)); return; }
            form = formType != null && typeof(Form).IsAssignableFrom(formType) ? (Form)Activator.CreateInstance(formType) : new DevExpress.XtraWaitForm.WaitForm { Size = new Size(260, 80), Text = "Please Wait" };
            var owner = parent?.FindForm();
            form.StartPosition = owner != null ? FormStartPosition.Manual : FormStartPosition.CenterScreen;
            if (owner != null) form.Location = new Point(owner.Left + (owner.Width - form.Width) / 2, owner.Top + (owner.Height - form.Height) / 2);
            form.TopMost = owner == null;
            if (owner != null && owner.Visible) form.Show(owner); else form.Show();
            form.Refresh();
        }
        public void CloseWaitForm() => OnFormThread(() => { form?.Close(); form?.Dispose(); form = null; });
        public void SetWaitFormDescription(string description) => OnFormThread(() => { (form as DevExpress.XtraWaitForm.WaitForm)?.SetDescription(description); form?.Refresh(); });
        public void SetWaitFormCaption(string caption) => OnFormThread(() => { (form as DevExpress.XtraWaitForm.WaitForm)?.SetCaption(caption); form?.Refresh(); });
    }
}

namespace DevExpress.XtraTab
{
    public partial class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);

    public partial class XtraTabPageCollection
    {
        public int Count => Pages.Count;
        public int IndexOf(XtraTabPage page) => Pages.IndexOf(page);
    }
    public partial class XtraTabControl
    {
        XtraTabPage shown;
        /// <summary>The index of the selected page; an index with no page is ignored.</summary>
        public int SelectedTabPageIndex { get => SelectedIndex; set { if (value >= 0 && value < TabCount) SelectedIndex = value; } }
        /// <summary>Raised when another page is selected, with the page before and the page now.</summary>
        public event TabPageChangedEventHandler SelectedPageChanged;
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var prev = shown;
            shown = SelectedTabPage;
            if (prev != shown) SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, shown));
        }
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }
}
