/*
 * Builds a designer smart-tag panel as a two-column table, the first column sized to its content
 * and the second taking the remaining width. Initialize turns designer action lists into line
 * objects. ProcessActions groups the lines by category and then by action list, CreateLines
 * flattens the groups behind a header with separators between them, and UpdateControls gives each
 * line a table row, its controls and a run of tab indices. The resulting Lines list is the panel's
 * state: UpdateLines refreshes it, Recreate rebuilds it while keeping equal lines, and
 * ClearControls disposes the panel's controls and drops the list.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Reflection;
using System.Collections.Specialized;
using System.Drawing.Design;
using DevExpress.Utils;
using System.Linq;
using DevExpress.Data.Internal;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
	public class DxDesignerActionPanel : TablePanel {
		public DxDesignerActionPanel(IServiceProvider serviceProvider) {
			this.ServiceProvider = serviceProvider;
			this.Columns.Clear();
			this.Rows.Clear();
			this.Columns.Add(new TablePanelColumn() { Style = TablePanelEntityStyle.AutoSize });
			this.Columns.Add(new TablePanelColumn() { Style = TablePanelEntityStyle.Relative });
			AutoSize = true;
			Padding = ScaleUtils.ScalePadding(new Padding(0, 0, 0, 3));
		}
		internal static string SRGetString(string name, params object[] args) {
			return string.Empty;
		}
		static Type SR { get; set; }
		/// <summary>
		/// Resolves the resource type once and caches it in SR, then reads a non-public static
		/// string property by name. A missing type or property gives an empty string, and an
		/// unresolved type is looked up again on the next call.
		/// </summary>
		internal static string SRGetString(string name) {
			if(SR == null) {
				Assembly wizardAssembly = typeof(DesignerActionItem).Assembly;
				if(wizardAssembly == null)
					return string.Empty;
				SR = SafeTypeResolver.GetKnownType(wizardAssembly, "Microsoft.DotNet.DesignTools.Server.Resources.SR");
			}
			if(SR == null) return string.Empty;
			PropertyInfo strProp = SR.GetProperty(name, BindingFlags.NonPublic | BindingFlags.Static);
			if(strProp == null)
				return string.Empty;
			return (string)strProp.GetValue(null);
		}
		public void ShowError(string errorMessage) {
			XtraDesignMessageBox.Show(errorMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
		}
		public System.IServiceProvider ServiceProvider { get; private set; }
		/// <summary>
		/// Null lists, null list entries and items that yield no line are skipped. A line with a
		/// related component is followed by that component's own associable action lines, each
		/// filed under its own category.
		/// </summary>
		public void ProcessActions(DesignerActionListCollection lists, ListDictionary categories) {
			if(lists == null) return;
			foreach(DesignerActionList list in lists) {
				if(list == null) continue;
				DesignerActionItemCollection itemCollection = list.GetSortedActionItems();
				if(itemCollection == null) continue;
				foreach(DesignerActionItem item in itemCollection) {
					DXDesignerActionPanelLine line = CreateLine(item, list);
					if(line != null) {
						AddLineToCategory(line, categories);
						if(line.RelatedComponent != null) {
							List<DXDesignerActionPanelLine> additionalLines = ProcessComponentActions(line.RelatedComponent);
							if(additionalLines != null) {
								foreach(DXDesignerActionPanelLine l in additionalLines) {
									AddLineToCategory(l, categories);
								}
							}
						}
					}
				}
			}
		}
		protected override void Dispose(bool disposing) {
			if(disposing) {
				ClearControls();
			}
			base.Dispose(disposing);
		}
		protected void ClearControls() {
			if(Lines != null) {
				foreach(DXDesignerActionPanelLine line in Lines) {
					line.ClearControls();
				}
			}
			// Children are copied first because disposing a child control removes it from
			// Controls, which would change the collection while it is being enumerated.
			List<Control> controls = new List<Control>();
			foreach(Control ctrl in Controls)
				controls.Add(ctrl);
			foreach(Control ctrl in controls)
				ctrl.Dispose();
			// With Lines null, UpdateLines does nothing until Initialize runs again.
			this.Lines = null;
		}
		protected List<DXDesignerActionPanelLine> CreateLines(DesignerActionListCollection lists, DesignerActionListCollection serviceLists, string title, string subtitle) {
			// Both collections file into the same categories, kept in first-seen order. For
			// example, category A holding lists L1 and L2 plus category B holding L3 gives:
			// header, L1 lines, sub-separator, L2 lines, separator, L3 lines.
			ListDictionary categories = new ListDictionary();
			ProcessActions(lists, categories);
			ProcessActions(serviceLists, categories);
			List<DXDesignerActionPanelLine> resultLines = new List<DXDesignerActionPanelLine>();
			resultLines.Add(new DXDesignerHeaderActionPanelLine(this, new DesignerActionHeaderItem(title, subtitle), null, false));
			int catIndex = 0;
			foreach(ListDictionary dict in categories.Values) {
				int index = 0;
				foreach(List<DXDesignerActionPanelLine> lines in dict.Values) {
					resultLines.AddRange(lines);
					index++;
					if(index < dict.Values.Count)
						resultLines.Add(new DXDesignerSeparatorLine(this, true));
				}
				catIndex++;
				if(catIndex < categories.Values.Count)
					resultLines.Add(new DXDesignerSeparatorLine(this, false));
			}
			return resultLines;
		}
		protected string Title { get; set; }
		protected string Subtitle { get; set; }
		public void Initialize(DesignerActionListCollection lists, DesignerActionListCollection serviceLists, string title, string subtitle) {
			try {
				SuspendLayout();
				this.Title = title;
				this.Subtitle = subtitle;
				// Existing controls are disposed before the new lines are built, and Lines is set
				// only after its rows exist.
				ClearControls();
				List<DXDesignerActionPanelLine> lines = CreateLines(lists, serviceLists, title, subtitle);
				UpdateControls(lines);
				this.Lines = lines;
			}
			finally {
				ResumeLayout();
			}
		}
		void UpdateControls(List<DXDesignerActionPanelLine> lines) {
			// Tab indices start at 1 and continue across lines. addedControlsCount keeps only the
			// last line's count, so a trailing zero-height spacer row is added when that line
			// produced more than one control. The spacer is not kept in Lines.
			int tabIndex = 1;
			int addedControlsCount = 0;
			Rows.Clear();
			for(int a = 0; a < lines.Count; a++) {
				addedControlsCount = AddRow(lines[a], a, ref tabIndex);
			}
			if(addedControlsCount > 1)
				AddRow(new DXDesignerSeparatorLine(this, false, true), lines.Count, ref tabIndex);
		}
		/// <summary>
		/// Adds an auto-sized row and sets the line's Row before asking for its controls. The next
		/// line starts one past this line's LastControlTabIndex, so a line ending at 4 leaves 5 for
		/// the next. Returns how many controls the line gave.
		/// </summary>
		int AddRow(DXDesignerActionPanelLine line, int i, ref int tabIndex) {
			this.Rows.Add(new TablePanelRow() { Style = TablePanelEntityStyle.AutoSize });
			line.Row = i;
			List<Control> controls = line.GetControls();
			Controls.AddRange(controls.ToArray());
			line.FirstControlTabIndex = tabIndex;
			line.Update();
			tabIndex = (line.LastControlTabIndex + 1);
			return controls.Count;
		}
		protected List<DXDesignerActionPanelLine> Lines { get; private set; }
		protected internal virtual void UpdateLines() {
			if(Lines == null) return;
			try {
				SuspendLayout();
				for(int i = 0; i < Lines.Count; i++)
					Lines[i].Update();
			}
			finally {
				ResumeLayout();
			}
		}
		protected T GetService<T>(IServiceProvider provider) where T : class {
			return DevExpress.Utils.Extensions.DesignExtensions.GetService<T>(provider);
		}
		/// <summary>
		/// Finds the related component's action lists through the DesignerActionService, or else
		/// through the designer host's ComponentDesigner, reached via the component's own Site when
		/// it has one. Only items with AllowAssociate become lines, and null is returned when no
		/// lists are found.
		/// </summary>
		List<DXDesignerActionPanelLine> ProcessComponentActions(IComponent relatedComponent) {
			DesignerActionService actionService = GetService<DesignerActionService>(ServiceProvider);
			DesignerActionListCollection lists = null;
			if(actionService != null) {
				lists = actionService.GetComponentActions(relatedComponent);
			}
			else {
				IServiceProvider provider = relatedComponent.Site != null ? relatedComponent.Site : ServiceProvider;
				IDesignerHost host = GetService<IDesignerHost>(provider);
				if(host != null) {
					ComponentDesigner designer = host.GetDesigner(relatedComponent) as ComponentDesigner;
					if(designer != null)
						lists = designer.ActionLists;
				}
			}
			if(lists == null) {
				return null;
			}
			List<DXDesignerActionPanelLine> list = new List<DXDesignerActionPanelLine>();
			foreach(DesignerActionList mlist in lists) {
				if(mlist == null)
					continue;
				DesignerActionItemCollection itemCollection = mlist.GetSortedActionItems();
				if(itemCollection == null)
					continue;
				foreach(DesignerActionItem item in itemCollection) {
					if(item == null || !item.AllowAssociate)
						continue;
					DXDesignerActionPanelLine line = CreateLine(item, mlist);
					if(line != null)
						list.Add(line);
				}
			}
			return list;
		}
		/// <summary>
		/// Two-level grouping: category name (null mapped to an empty string) leads to a dictionary
		/// keyed by the line's ActionList instance, and each entry holds lines in arrival order.
		/// </summary>
		void AddLineToCategory(DXDesignerActionPanelLine line, System.Collections.Specialized.ListDictionary categories) {
			string categoryName = line.Category != null ? line.Category : string.Empty;
			ListDictionary category = (ListDictionary)categories[categoryName];
			if(category == null) {
				category = new ListDictionary();
				categories.Add(categoryName, category);
			}
			List<DXDesignerActionPanelLine> lines = (List<DXDesignerActionPanelLine>)category[line.ActionList];
			if(lines == null) {
				lines = new List<DXDesignerActionPanelLine>();
				category.Add(line.ActionList, lines);
			}
			lines.Add(line);
		}
		/// <summary>
		/// Item types other than these four give null, and callers drop such items.
		/// </summary>
		protected virtual DXDesignerActionPanelLine CreateLine(DesignerActionItem item, DesignerActionList list) {
			if(item is DesignerActionMethodItem) {
				return new DXDesignerMethodActionPanelLine(this, (DesignerActionMethodItem)item, list);
			}
			if(item is DesignerActionPropertyItem) {
				return CreateEditorLine(this, (DesignerActionPropertyItem)item, list);
			}
			if(item is DesignerActionHeaderItem) {
				return new DXDesignerHeaderActionPanelLine(this, (DesignerActionHeaderItem)item, list, true);
			}
			if(item is DesignerActionTextItem) {
				return new DXDesignerTextActionPanelLine(this, (DesignerActionTextItem)item, list);
			}
			return null;
		}
		/// <summary>
		/// The property is looked up on the action list object by MemberName, and a missing one
		/// gives null. A UI type editor takes priority: a registered wrapper type is built through
		/// its (panel, item, list) constructor, with null if it has none, and otherwise the generic
		/// editor line is used. Without an editor, a bool gives a check box, or a text box when
		/// read-only. Standard values give the editor line, and anything else gives a text box.
		/// </summary>
		protected virtual DXDesignerActionPanelLine CreateEditorLine(DxDesignerActionPanel dxDesignerActionPanel, DesignerActionPropertyItem item, DesignerActionList list) {
			PropertyDescriptor pd = TypeDescriptor.GetProperties(list)[item.MemberName];
			if(pd == null)
				return null;
			TypeDescriptorContext context = new TypeDescriptorContext(ServiceProvider, pd, list);
			UITypeEditor uiTypeEditor = (UITypeEditor)pd.GetEditor(typeof(UITypeEditor));
			bool canUseStandardValues = pd.Converter.GetStandardValuesSupported(context);
			if(uiTypeEditor != null) {
				Type wrapperType = null;
				DxUITypeEditorRegistrator.Editors.TryGetValue(uiTypeEditor.GetType(), out wrapperType);
				if(wrapperType != null) {
					ConstructorInfo ctor = wrapperType.GetConstructor(new Type[] { typeof(DxDesignerActionPanel), typeof(DesignerActionPropertyItem), typeof(DesignerActionList) });
					if(ctor == null) return null;
					return (DXDesignerActionPanelLine)ctor.Invoke(new object[] { this, item, list });
				}
				else return new DXDesignerUITypeEditorActionPanelLine(this, item, list);
			}
			if(pd.PropertyType == typeof(bool)) {
				if(IsReadOnlyProperty(pd)) return new DXDesignerTextBoxEditorActionPanelLine(this, item, list);
				return new DXDesignerCheckBoxEditorActionPanelLine(this, item, list);
			}
			else if(canUseStandardValues) {
				return new DXDesignerUITypeEditorActionPanelLine(this, item, list);
			}
			return new DXDesignerTextBoxEditorActionPanelLine(this, item, list);
		}
		/// <summary>
		/// A property is read-only when the descriptor says so, or when reflection finds the public
		/// property but no public setter; a property that reflection cannot find counts as
		/// writable.
		/// </summary>
		static bool IsReadOnlyProperty(PropertyDescriptor p) {
			if(p.IsReadOnly) return true;
			PropertyInfo pi = p.ComponentType.GetProperty(p.Name);
			if(pi == null) return false;
			if(pi.GetSetMethod() != null) return false;
			return true;
		}
		/// <summary>
		/// Keeps the matching prefix of old lines, then reuses any other equal old line for the
		/// rest. Returns false with nothing changed when the new lines match all old lines.
		/// Unused old lines have their controls cleared.
		/// </summary>
		internal bool Recreate(DesignerActionListCollection lists, DesignerActionListCollection serviceLists) {
			try {
				SuspendLayout();
				// Needs a prior Initialize: Lines and the stored Title and Subtitle are used as
				// they are, with no null check.
				List<DXDesignerActionPanelLine> oldLines = this.Lines;
				List<DXDesignerActionPanelLine> newLines = CreateLines(lists, serviceLists, Title, Subtitle);
				// Example: old [H, A, B, C] and new [H, A, X, C] share a prefix of two, so
				// lastIndex is 1 and H and A are kept. oldLines then shrinks to [B, C]. X finds no
				// match, C reuses the old C, and only B has its controls cleared.
				int count = Math.Min(newLines.Count, oldLines.Count);
				int lastIndex = -1;
				for(int i = 0; i < count; i++) {
					if(!oldLines[i].LineEquals(newLines[i]))
						break;
					newLines[i] = oldLines[i];
					lastIndex = i;
				}
				if(lastIndex == newLines.Count - 1 && newLines.Count == oldLines.Count)
					return false;
				// Removing at index 0 lastIndex + 1 times drops the kept prefix from oldLines,
				// which is the same list object as the previous Lines.
				for(int i = 0; i <= lastIndex; i++)
					oldLines.RemoveAt(0);
				Rows.Clear();
				for(int i = lastIndex + 1; i < newLines.Count; i++) {
					// Each old line is removed once taken, so it is reused at most once; equal
					// lines such as separators are matched in order.
					DXDesignerActionPanelLine existingLine = oldLines.FirstOrDefault(l => l.LineEquals(newLines[i]));
					if(existingLine != null) {
						newLines[i] = existingLine;
						oldLines.Remove(existingLine);
					}
				}
				UpdateControls(newLines);
				this.Lines = newLines;
				foreach(DXDesignerActionPanelLine unusedLine in oldLines)
					unusedLine.ClearControls();
			}
			finally {
				ResumeLayout();
			}
			return true;
		}
		void RemoveControls(DXDesignerActionPanelLine line) {
			foreach(Control ctrl in line.Controls) {
				this.Controls.Remove(ctrl);
			}
		}
	}
}
