/*
 * Builds a tree of browsable properties, preselects the node whose path equals currentPath, then
 * hosts itself as the editor service's drop-down until a node is clicked or Enter is pressed. Each
 * node's Tag holds its dotted path from the top. Pick copies that Tag into SelectedItemPath and
 * closes the drop-down, so any other close leaves currentPath in place.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.Design {
	/// <summary>
	/// The drop-down that picks a property: the properties of an element type (or of a typed list, with the
	/// properties of its list members under them as Name.Member paths). The pick (or the current value, when the
	/// drop-down closes without one) is SelectedItemPath.
	/// </summary>
	public class PropertyPicker : TreeView {
		IWindowsFormsEditorService editorService;
		public PropertyPicker() {
			BorderStyle = BorderStyle.None;
			HideSelection = false;
			Height = 200;
		}
		public string SelectedItemPath { get; private set; }
		public void Show(IWindowsFormsEditorService editorService, PropertyDescriptorCollection properties, string currentPath, bool allowLists) {
			Nodes.Clear();
			AddNodes(Nodes, properties, string.Empty, allowLists, 0);
			ShowCore(editorService, currentPath);
		}
		public void Show(IWindowsFormsEditorService editorService, ITypedList typedList, string currentPath, bool allowLists) {
			Show(editorService, typedList.GetItemProperties(null), currentPath, allowLists);
		}
		void ShowCore(IWindowsFormsEditorService editorService, string currentPath) {
			this.editorService = editorService;
			// Set before the drop-down opens so a close without a pick keeps currentPath; FindNode
			// returns null for a path that is not in the tree, which leaves no node selected.
			SelectedItemPath = currentPath;
			SelectedNode = FindNode(Nodes, currentPath);
			editorService.DropDownControl(this);
			// DropDownControl returns only once the drop-down closes; clearing the service
			// afterwards stops a later Pick from closing a drop-down that is no longer open.
			this.editorService = null;
		}
		static void AddNodes(TreeNodeCollection nodes, PropertyDescriptorCollection properties, string prefix, bool allowLists, int depth) {
			foreach(PropertyDescriptor property in properties) {
				if(!property.IsBrowsable) continue;
				var node = nodes.Add(property.Name);
				node.Tag = prefix + property.Name;
				// depth < 2 bounds nesting: list properties at depth 0 and 1 get children, so a
				// path has at most three segments, e.g. Orders.Lines.Price. A list whose item type
				// cannot be found gets no children.
				if(allowLists && depth < 2 && IsList(property.PropertyType)) {
					Type itemType = GetItemType(property.PropertyType);
					if(itemType != null)
						AddNodes(node.Nodes, TypeDescriptor.GetProperties(itemType), prefix + property.Name + ".", allowLists, depth + 1);
				}
			}
		}
		static bool IsList(Type type) {
			// string is left out because it implements IEnumerable<char> and would otherwise be
			// treated as a list.
			return type != typeof(string) && typeof(System.Collections.IEnumerable).IsAssignableFrom(type);
		}
		static Type GetItemType(Type listType) {
			if(listType.IsArray) return listType.GetElementType();
			// The type itself is appended for when listType is IEnumerable<T> itself; a
			// non-generic list such as ArrayList yields null.
			var enumerable = listType.GetInterfaces().Concat(new[] { listType })
				.FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
			return enumerable != null ? enumerable.GetGenericArguments()[0] : null;
		}
		static TreeNode FindNode(TreeNodeCollection nodes, string path) {
			foreach(TreeNode node in nodes) {
				if((string)node.Tag == path) return node;
				var child = FindNode(node.Nodes, path);
				if(child != null) return child;
			}
			return null;
		}
		protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e) {
			base.OnNodeMouseClick(e);
			Pick(e.Node);
		}
		protected override void OnKeyDown(KeyEventArgs e) {
			base.OnKeyDown(e);
			if(e.KeyCode == Keys.Enter && SelectedNode != null) Pick(SelectedNode);
		}
		void Pick(TreeNode node) {
			SelectedItemPath = (string)node.Tag;
			if(editorService != null) editorService.CloseDropDown();
		}
	}
}
