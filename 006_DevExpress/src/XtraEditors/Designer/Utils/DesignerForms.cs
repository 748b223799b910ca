using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraTab;

namespace DevExpress.XtraEditors.Designer.Utils {
	/// <summary>
	/// A page of a designer: its caption and the frame type that shows it (the navigation bar
	/// shows captions, no descriptions or images).
	/// </summary>
	public class DesignerItem {
		public DesignerItem(string caption, string description, Type frameType, Image largeImage, Image smallImage) {
			Caption = caption;
			FrameType = frameType;
		}
		public string Caption { get; private set; }
		public Type FrameType { get; private set; }
		public override string ToString() { return Caption; }
	}
	/// <summary>
	/// A group of designer pages, shown under one header of the designer's navigation bar.
	/// </summary>
	public class DesignerGroup {
		readonly List<DesignerItem> items = new List<DesignerItem>();
		public DesignerGroup(string caption, string description, Image image, bool expanded) {
			Caption = caption;
		}
		public string Caption { get; private set; }
		public IList<DesignerItem> Items { get { return items; } }
		public DesignerItem Add(string caption, string description, Type frameType, Image largeImage, Image smallImage) {
			DesignerItem item = new DesignerItem(caption, description, frameType, largeImage, smallImage);
			items.Add(item);
			return item;
		}
	}
	public class DesignerGroupCollection : List<DesignerGroup> {
		public DesignerGroup Add(string caption, string description, Image image, bool expanded) {
			DesignerGroup group = new DesignerGroup(caption, description, image, expanded);
			Add(group);
			return group;
		}
		public IEnumerable<DesignerItem> AllItems { get { return this.SelectMany(x => x.Items); } }
	}
	/// <summary>
	/// The pages of a designer dialog: CreateGroups fills Groups, one group of items a header.
	/// </summary>
	public class BaseDesigner : IDisposable {
		readonly DesignerGroupCollection groups = new DesignerGroupCollection();
		public BaseDesigner() { }
		public DesignerGroupCollection Groups { get { return groups; } }
		protected virtual object SmallImageList { get { return null; } }
		public virtual void Init(object editingObject) {
			CreateGroups();
		}
		protected virtual void CreateGroups() { }
		public virtual void Dispose() { groups.Clear(); }
	}
	/// <summary>
	/// The navigation bar of a designer dialog: an element (with a header) a group, and under it
	/// the group's pages.
	/// </summary>
	public class DesignerNavBar : Panel {
		readonly List<DesignerNavBarElement> elements = new List<DesignerNavBarElement>();
		readonly TreeView tree;
		public DesignerNavBar() {
			tree = new TreeView() { Dock = DockStyle.Fill, HideSelection = false, ShowLines = false, FullRowSelect = true };
			Controls.Add(tree);
			tree.AfterSelect += (s, e) => {
				DesignerItem item = e.Node?.Tag as DesignerItem;
				if(item != null) SelectedItemChanged?.Invoke(this, EventArgs.Empty);
			};
		}
		public IList<DesignerNavBarElement> Elements { get { return elements; } }
		public event EventHandler SelectedItemChanged;
		public DesignerItem SelectedItem {
			get { return tree.SelectedNode?.Tag as DesignerItem; }
			set {
				foreach(TreeNode node in AllNodes(tree.Nodes))
					if(node.Tag == value) { tree.SelectedNode = node; return; }
			}
		}
		static IEnumerable<TreeNode> AllNodes(TreeNodeCollection nodes) {
			foreach(TreeNode node in nodes) {
				yield return node;
				foreach(TreeNode child in AllNodes(node.Nodes)) yield return child;
			}
		}
		/// <summary>
		/// Shows the groups: a header node a group (unless its header is hidden), a node a page.
		/// </summary>
		public void Fill(DesignerGroupCollection groups) {
			elements.Clear();
			foreach(DesignerGroup group in groups)
				elements.Add(new DesignerNavBarElement(this, group));
			RefreshNodes();
		}
		internal void RefreshNodes() {
			DesignerItem selected = SelectedItem;
			tree.BeginUpdate();
			tree.Nodes.Clear();
			foreach(DesignerNavBarElement element in elements) {
				TreeNodeCollection target = tree.Nodes;
				if(element.HeaderVisible) {
					TreeNode header = tree.Nodes.Add(element.Group.Caption);
					target = header.Nodes;
				}
				foreach(DesignerItem item in element.Group.Items)
					target.Add(new TreeNode(item.Caption) { Tag = item });
			}
			tree.ExpandAll();
			tree.EndUpdate();
			if(selected != null) SelectedItem = selected;
		}
	}
	public class DesignerNavBarElement {
		readonly DesignerNavBar owner;
		bool headerVisible;
		public DesignerNavBarElement(DesignerNavBar owner, DesignerGroup group) {
			this.owner = owner;
			Group = group;
			headerVisible = !string.IsNullOrEmpty(group.Caption);
		}
		public DesignerGroup Group { get; private set; }
		public bool HeaderVisible {
			get { return headerVisible; }
			set {
				if(headerVisible == value) return;
				headerVisible = value;
				owner.RefreshNodes();
			}
		}
	}
	/// <summary>
	/// A designer dialog: the navigation bar of the active designer's pages on the left, the frame
	/// of the selected page on the right. InitEditingObject makes the designer (CreateDesigner),
	/// fills the bar and opens the page named (or the first).
	/// </summary>
	public class BaseDesignerForm : DesignTimeEditorForm {
		readonly DesignerNavBar navBar;
		readonly Splitter splitter;
		readonly Panel framePanel;
		XtraFrame activeFrame;
		public BaseDesignerForm() {
			navBar = new DesignerNavBar() { Dock = DockStyle.Left, Width = 180, Name = "navBar" };
			splitter = new Splitter() { Dock = DockStyle.Left, Width = 4 };
			framePanel = new Panel() { Dock = DockStyle.Fill, Name = "framePanel" };
			pnlFrame.Controls.Add(framePanel);
			pnlFrame.Controls.Add(splitter);
			pnlFrame.Controls.Add(navBar);
			Size = new Size(800, 560);
			navBar.SelectedItemChanged += (s, e) => ShowItem(navBar.SelectedItem);
		}
		public BaseDesigner ActiveDesigner { get; protected set; }
		public IComponent EditingComponent { get { return EditingObject as IComponent; } }
		public DesignerNavBar NavBar { get { return navBar; } }
		protected override string RegistryStorePath { get { return @"Software\Designer\"; } }
		protected virtual void CreateDesigner() { ActiveDesigner = new BaseDesigner(); }
		public override void InitEditingObject(object editingObject) {
			InitEditingObject(editingObject, null);
		}
		public virtual void InitEditingObject(object editingObject, string itemCaption) {
			base.InitEditingObject(editingObject);
			ActiveDesigner?.Dispose();
			CreateDesigner();
			ActiveDesigner.Init(editingObject);
			navBar.Fill(ActiveDesigner.Groups);
			DesignerItem item = ActiveDesigner.Groups.AllItems.FirstOrDefault(x => itemCaption != null && x.Caption == itemCaption)
				?? ActiveDesigner.Groups.AllItems.FirstOrDefault();
			if(item != null) {
				navBar.SelectedItem = item;
				ShowItem(item);
			}
		}
		/// <summary>
		/// Opens the page: makes its frame and puts it in place of the previous one.
		/// </summary>
		public void ShowItem(DesignerItem item) {
			if(item == null || item.FrameType == null || (activeFrame != null && activeFrame.DesignerItem == item)) return;
			XtraFrame frame = (XtraFrame)Activator.CreateInstance(item.FrameType);
			frame.InitFrame(this, EditingObject, item);
			frame.Dock = DockStyle.Fill;
			if(activeFrame != null) {
				framePanel.Controls.Remove(activeFrame);
				activeFrame.Dispose();
			}
			activeFrame = frame;
			framePanel.Controls.Add(frame);
			frame.InitComponent();
		}
		protected override void Dispose(bool disposing) {
			if(disposing) {
				ActiveDesigner?.Dispose();
				ActiveDesigner = null;
			}
			base.Dispose(disposing);
		}
	}
	/// <summary>
	/// A page of a designer dialog; it edits the dialog's object.
	/// </summary>
	[ToolboxItem(false)]
	public class XtraFrame : XtraUserControl {
		static ImageCollection designerImages16;
		/// <summary>
		/// The images of the designer pages' buttons. The designer's image strip is not in the
		/// repository, so these are blank images of the strip's size.
		/// </summary>
		public static ImageCollection DesignerImages16 {
			get {
				if(designerImages16 == null) {
					designerImages16 = new ImageCollection(null);
					for(int i = 0; i < 16; i++) designerImages16.Images.Add(new Bitmap(16, 16));
				}
				return designerImages16;
			}
		}
		public object EditingObject { get; private set; }
		public IComponent EditingComponent { get { return EditingObject as IComponent; } }
		public DesignerItem DesignerItem { get; private set; }
		public Padding CustomMargin {
			get { return Padding; }
			set { Padding = value; }
		}
		/// <summary>
		/// Whether the page keeps its settings for every object (true) or for this object only.
		/// </summary>
		protected virtual bool AllowGlobalStore { get { return true; } }
		public virtual void InitFrame(BaseDesignerForm ownerForm, object editingObject, DesignerItem item) {
			EditingObject = editingObject;
			DesignerItem = item;
		}
		public virtual void InitComponent() { }
	}
	/// <summary>
	/// The property grid of the designer pages; SelectSearchPanel puts the focus in it. It sorts
	/// alphabetically: Mono's grid, sorting by category, puts a category's properties under a
	/// property of the same name (a control's Appearance).
	/// </summary>
	public class PropertyGridEx : PropertyGrid {
		public PropertyGridEx() {
			PropertySort = PropertySort.Alphabetical;
		}
		public void SelectSearchPanel() {
			if(CanFocus) Focus();
		}
	}
	/// <summary>
	/// A designer page with a property grid: the caption over an optional control panel, the list
	/// panel on the left and the grid (in pgContainer) showing SelectedObject. The grid is given
	/// the services of the edited component's site, so that its values are changed as a designer
	/// changes them.
	/// </summary>
	[ToolboxItem(false)]
	public class XtraPGFrame : XtraFrame {
		protected LabelControl lbCaption;
		protected PanelControl horzSplitter;
		protected PanelControl pnlControl;
		protected PanelControl pnlMain;
		protected SplitterControl splMain;
		protected PanelControl pgContainer;
		protected PropertyGridEx pgMain;
		public XtraPGFrame() {
			InitializeComponent();
		}
		void InitializeComponent() {
			lbCaption = new LabelControl() { Name = "lbCaption", Dock = DockStyle.Top, AutoSize = false, Height = 44 };
			horzSplitter = new PanelControl() { Name = "horzSplitter", Dock = DockStyle.Top, Height = 4 };
			pnlControl = new PanelControl() { Name = "pnlControl", Dock = DockStyle.Top, Height = 32 };
			pnlMain = new PanelControl() { Name = "pnlMain", Dock = DockStyle.Left, Width = 160 };
			splMain = new SplitterControl() { Name = "splMain", Dock = DockStyle.Left, Width = 5 };
			pgContainer = new PanelControl() { Name = "pgContainer", Dock = DockStyle.Fill };
			pgMain = new PropertyGridEx() { Name = "pgMain", Dock = DockStyle.Fill };
			pgContainer.Controls.Add(pgMain);
			Controls.Add(pgContainer);
			Controls.Add(splMain);
			Controls.Add(pnlMain);
			Controls.Add(pnlControl);
			Controls.Add(horzSplitter);
			Controls.Add(lbCaption);
		}
		public PropertyGridEx PropertyGrid { get { return pgMain; } }
		protected virtual object SelectedObject { get { return EditingObject; } }
		public override void InitFrame(BaseDesignerForm ownerForm, object editingObject, DesignerItem item) {
			base.InitFrame(ownerForm, editingObject, item);
			lbCaption.Text = item == null ? string.Empty : item.Caption;
		}
		public override void InitComponent() {
			base.InitComponent();
			UpdatePropertyGridSite();
			pgMain.SelectedObject = SelectedObject;
		}
		protected void RefreshPropertyGrid() {
			pgMain.SelectedObject = SelectedObject;
			pgMain.Refresh();
		}
		protected virtual void UpdatePropertyGridSite() {
			ISite site = EditingComponent?.Site;
			pgMain.Site = site == null ? null : new PropertyGridSite(site, pgMain);
		}
		/// <summary>
		/// Gives the grid the services of the edited component's site without putting the grid in
		/// its container.
		/// </summary>
		sealed class PropertyGridSite : ISite {
			readonly ISite source;
			readonly IComponent component;
			public PropertyGridSite(ISite source, IComponent component) {
				this.source = source;
				this.component = component;
			}
			public IComponent Component { get { return component; } }
			public IContainer Container { get { return null; } }
			public bool DesignMode { get { return false; } }
			public string Name { get; set; }
			public object GetService(Type serviceType) { return source.GetService(serviceType); }
		}
	}
	/// <summary>
	/// The events tab of a designer property grid.
	/// </summary>
	public class DXEventsTabEx : EventsTab {
		public DXEventsTabEx(IServiceProvider serviceProvider) : base(serviceProvider) { }
	}
}
namespace DevExpress.XtraEditors.Frames {
	using DevExpress.Utils;
	using DevExpress.XtraEditors.Designer.Utils;
	using DevExpress.XtraBars.Navigation;
	/// <summary>
	/// A designer page of appearances: the list of appearance names on the left, a preview and
	/// the property grid of the appearances selected.
	/// </summary>
	[ToolboxItem(false)]
	public class AppearancesDesignerSimple : XtraPGFrame {
		protected ListBox lbcAppearances;
		readonly AppearancePreview preview;
		public AppearancesDesignerSimple() {
			lbcAppearances = new ListBox() { Name = "lbcAppearances", Dock = DockStyle.Fill, SelectionMode = SelectionMode.MultiExtended, IntegralHeight = false };
			preview = new AppearancePreview() { Dock = DockStyle.Top, Height = 80 };
			pnlMain.Width = 200;
			pnlMain.Controls.Add(lbcAppearances);
			pgContainer.Controls.Add(preview);
			lbcAppearances.SelectedIndexChanged += (s, e) => SetSelectedObject();
		}
		public AppearancePreview Preview { get { return preview; } }
		protected virtual BaseAppearanceCollection Appearances { get { return null; } }
		protected virtual void InitAppearanceList(BaseAppearanceCollection appCollection) {
			lbcAppearances.Items.Clear();
		}
		protected virtual object[] SelectedObjects {
			get { return lbcAppearances.SelectedItems.Cast<object>().ToArray(); }
		}
		protected virtual void SetSelectedObject() {
			pgMain.SelectedObjects = SelectedObjects;
		}
		protected virtual XtraTabControl CreateTab() { return null; }
		public override void InitComponent() {
			UpdatePropertyGridSite();
			CreateTab();
			InitAppearanceList(Appearances);
			SetSelectedObject();
		}
	}
	/// <summary>
	/// A sample text drawn with the first appearance given.
	/// </summary>
	public class AppearancePreview : Control {
		AppearanceObject appearance;
		public AppearancePreview() {
			SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
			Text = "Sample text";
		}
		public void SetAppearance(object[] appearances) {
			appearance = appearances == null ? null : appearances.OfType<AppearanceObject>().FirstOrDefault();
			Invalidate();
		}
		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			Color back = appearance != null && !appearance.BackColor.IsEmpty ? appearance.BackColor : BackColor;
			Color fore = appearance != null && !appearance.ForeColor.IsEmpty ? appearance.ForeColor : ForeColor;
			Font font = appearance?.Font ?? Font;
			using(SolidBrush brush = new SolidBrush(back)) e.Graphics.FillRectangle(brush, ClientRectangle);
			TextRenderer.DrawText(e.Graphics, Text, font, ClientRectangle, fore, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
		}
	}
}
namespace DevExpress.Utils.Design {
	using DevExpress.XtraEditors.Designer.Utils;
	/// <summary>
	/// Puts controls of a designer page into the pages of a tab control, which takes the place of
	/// the first control.
	/// </summary>
	public static class FramesUtils {
		public static XtraTabControl CreateTabProperty(Control owner, Control[] controls, string[] captions) {
			XtraTabControl tab = new XtraTabControl() { Dock = DockStyle.Fill };
			Control parent = controls.Length > 0 && controls[0].Parent != null ? controls[0].Parent : owner;
			for(int i = 0; i < controls.Length; i++) {
				XtraTabPage page = new XtraTabPage() { Text = captions != null && i < captions.Length ? captions[i] : controls[i].Name };
				controls[i].Parent?.Controls.Remove(controls[i]);
				controls[i].Dock = DockStyle.Fill;
				page.Controls.Add(controls[i]);
				tab.TabPages.Add(page);
			}
			parent.Controls.Add(tab);
			tab.BringToFront();
			return tab;
		}
	}
}
