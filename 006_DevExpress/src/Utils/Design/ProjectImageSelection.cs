using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The dialog that lists the images of the project's referenced assemblies as the owner of the
	/// tree and the preview the selector's controller works on.
	/// </summary>
	public interface IProjectAssembliesImagesSelector {
		TreeList TreeList { get; }
		PictureEdit Preview { get; }
		IEnumerable<IImageInfo<object>> GetImageInfo();
		void CloseForm();
	}
	/// <summary>
	/// What the dialog asks of its view of the referenced assemblies' images.
	/// </summary>
	public interface IProjectAssembliesImagesSelectorView {
		bool CanManageCollectionItems { get; set; }
		IDictionary<string, Dictionary<string, object>> SelectedImages { get; }
		void Invalidate();
		void OnSelectionChanged();
		void SendNotification(IServiceProvider provider);
	}
	/// <summary>
	/// Keeps the tree of the images selector: nodes, their texts and check states, the focused
	/// node's image in the preview.
	/// </summary>
	public abstract class ProjectAssembliesImagesSelectorController {
		readonly IComponent component;
		readonly IProjectAssembliesImagesSelector owner;
		readonly Dictionary<TreeListNode, string> texts = new Dictionary<TreeListNode, string>();
		readonly Dictionary<TreeListNode, TreeListNode> parents = new Dictionary<TreeListNode, TreeListNode>();
		readonly HashSet<TreeListNode> checkedNodes = new HashSet<TreeListNode>();
		bool updatingChecks;
		protected ProjectAssembliesImagesSelectorController(IComponent component, IProjectAssembliesImagesSelector owner) {
			this.component = component;
			this.owner = owner;
			TreeView view = TreeView;
			if(view != null) {
				view.CheckBoxes = true;
				view.AfterCheck += OnAfterCheck;
			}
		}
		protected IComponent Component { get { return component; } }
		protected TreeList TreeList { get { return owner.TreeList; } }
		TreeView TreeView { get { return owner.TreeList; } }
		public PictureEdit Preview { get { return owner.Preview; } }
		public abstract void UpdatePreview(object image);
		public IEnumerable<IImageInfo<object>> GetImageInfo() { return owner.GetImageInfo() ?? Enumerable.Empty<IImageInfo<object>>(); }
		public void CloseForm() { owner.CloseForm(); }

		#region Tree
		public TreeListNode AppendTreeNode(TreeListNode parent, string text, object tag) {
			TreeListNode node = TreeList.AppendNode(new object[] { text }, parent);
			node.Tag = tag;
			texts[node] = text;
			parents[node] = parent;
			TreeNode viewNode = FindViewNode(node);
			if(viewNode != null) viewNode.Text = text;
			return node;
		}
		public string GetTreeNodeText(TreeListNode node) {
			string text;
			return node != null && texts.TryGetValue(node, out text) ? text : null;
		}
		string GetPath(TreeListNode node) {
			List<string> parts = new List<string>();
			for(TreeListNode current = node; current != null; current = parents.TryGetValue(current, out TreeListNode p) ? p : null)
				parts.Insert(0, GetTreeNodeText(current));
			return string.Join(".", parts);
		}
		/// <summary>
		/// The node under root whose path (the texts from the root down, joined by dots) is the one
		/// given, or null.
		/// </summary>
		public TreeListNode FindTreeNode(TreeListNode root, string path) {
			if(root == null || path == null) return null;
			foreach(TreeListNode node in texts.Keys)
				if(IsUnder(node, root) && GetPath(node) == path) return node;
			return null;
		}
		bool IsUnder(TreeListNode node, TreeListNode root) {
			for(TreeListNode current = node; current != null; current = parents.TryGetValue(current, out TreeListNode p) ? p : null)
				if(current == root) return true;
			return false;
		}
		public void SetTreeNodeCheckState(TreeListNode node, CheckState state) {
			if(node == null) return;
			if(state == CheckState.Checked) checkedNodes.Add(node); else checkedNodes.Remove(node);
			TreeNode viewNode = FindViewNode(node);
			if(viewNode != null) {
				updatingChecks = true;
				try { viewNode.Checked = state == CheckState.Checked; } finally { updatingChecks = false; }
			}
		}
		public IEnumerable<TreeListNode> GetCheckedTreeNodes() { return checkedNodes.ToList(); }
		public void ClearTree() {
			TreeList.Nodes.Clear();
			texts.Clear();
			parents.Clear();
			checkedNodes.Clear();
		}
		public void ExpandTree() { TreeView?.ExpandAll(); }
		public void Invalidate() { TreeView?.Invalidate(); }
		/// <summary>
		/// The image of the focused node: the first image it stands for.
		/// </summary>
		public object GetFocusedImage() {
			TreeListNode node = TreeView?.SelectedNode?.Tag as TreeListNode;
			ImageNodeInfo info = node?.Tag as ImageNodeInfo;
			if(info == null || info.AssociatedImages == null) return null;
			foreach(var assembly in info.AssociatedImages.Values)
				foreach(var image in assembly.Values) return image;
			return null;
		}
		TreeNode FindViewNode(TreeListNode node) {
			TreeView view = TreeView;
			return view == null ? null : FindViewNode(view.Nodes, node);
		}
		static TreeNode FindViewNode(TreeNodeCollection nodes, TreeListNode node) {
			foreach(TreeNode viewNode in nodes) {
				if(viewNode.Tag == node) return viewNode;
				TreeNode child = FindViewNode(viewNode.Nodes, node);
				if(child != null) return child;
			}
			return null;
		}
		/// <summary>
		/// Checking a node in the tree checks (or unchecks) everything under it.
		/// </summary>
		void OnAfterCheck(object sender, TreeViewEventArgs e) {
			if(updatingChecks) return;
			TreeListNode node = e.Node.Tag as TreeListNode;
			if(node == null) return;
			CheckState state = e.Node.Checked ? CheckState.Checked : CheckState.Unchecked;
			foreach(TreeListNode child in texts.Keys.Where(x => IsUnder(x, node)).ToList())
				SetTreeNodeCheckState(child, state);
		}
		#endregion
	}
	/// <summary>
	/// The dialog that picks images embedded in the assemblies the project references: the tree of
	/// assemblies and resources on the left, the preview of the focused image on the right. On OK,
	/// GetValue gives an image info for each image checked.
	/// </summary>
	public abstract class BaseProjectImageSelectionForm : DesignTimeEditorForm, IProjectAssembliesImagesSelector {
		readonly IImageCollectionDesignTimeContext context;
		readonly TreeList treeList;
		readonly PictureEdit preview;
		readonly SimpleButton okButton;
		IProjectAssembliesImagesSelectorView view;
		protected BaseProjectImageSelectionForm(IImageCollectionDesignTimeContext context) {
			this.context = context;
			Text = "Load from referenced assemblies";
			Size = new Size(640, 480);
			treeList = new TreeList() { Dock = DockStyle.Fill, Name = "treeList" };
			preview = new PictureEdit() { Dock = DockStyle.Right, Width = 200, Name = "preview" };
			okButton = AddOkButton();
			pnlFrame.Controls.Add(treeList);
			pnlFrame.Controls.Add(preview);
			((TreeView)treeList).AfterSelect += (s, e) => view?.OnSelectionChanged();
		}
		protected IImageCollectionDesignTimeContext Context { get { return context; } }
		/// <summary>
		/// Whether images already in the collection are listed (checked) so that they can be taken
		/// out again.
		/// </summary>
		public bool CanManageAlreadyAddedItems { get; set; }
		protected abstract string EditingType { get; }
		protected abstract IProjectAssembliesImagesSelectorView CreateView(IComponent component, IServiceProvider serviceProvider);
		protected abstract IProjectReferenceImageInfo<object> CreateImageInfo(string assemblyName, KeyValuePair<string, object> imageItem);
		protected IProjectAssembliesImagesSelectorView View { get { return view; } }
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			RestoreProperties();
			view = CreateView(context?.Component, context?.ServiceProvider);
			view.CanManageCollectionItems = CanManageAlreadyAddedItems;
			view.Invalidate();
		}
		protected override void OnClosed(EventArgs e) {
			StoreProperties();
			base.OnClosed(e);
		}
		/// <summary>
		/// An image info for each image checked, named by its resource (a list of image infos, as the callers take it).
		/// </summary>
		public IEnumerable<object> GetValue() {
			IDictionary<string, Dictionary<string, object>> selected = view?.SelectedImages;
			if(selected == null) return null;
			List<IImageInfo<object>> result = new List<IImageInfo<object>>();
			foreach(var assembly in selected)
				foreach(var image in assembly.Value)
					result.Add(CreateImageInfo(assembly.Key, image));
			return result;
		}
		#region IProjectAssembliesImagesSelector
		TreeList IProjectAssembliesImagesSelector.TreeList { get { return treeList; } }
		PictureEdit IProjectAssembliesImagesSelector.Preview { get { return preview; } }
		IEnumerable<IImageInfo<object>> IProjectAssembliesImagesSelector.GetImageInfo() { return context?.GetImageInfo(); }
		void IProjectAssembliesImagesSelector.CloseForm() {
			DialogResult = DialogResult.Cancel;
			if(!Modal) Close();
		}
		#endregion
	}
}
