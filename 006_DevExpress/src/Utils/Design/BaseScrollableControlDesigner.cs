/*
 * Base designer for scrollable controls. Its action list is built once, with an optional about
 * action and default smart tags, and its smart tag provider is created lazily from the component's
 * site. Smart tag glyph updates and provider notifications both go to one virtual hook. The file
 * also defines a header item whose text comes from a delegate, an action list that runs a single
 * method, and a helper that searches the call stack for a method name.
 */
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors.Controls;
using System;
using System.Collections;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.XtraEditors.Design;
using System.Collections.Generic;
using System.Drawing.Design;
using System.ComponentModel;
using System.Drawing;
using DevExpress.Utils.Drawing.Helpers;
using DevExpress.Utils.Design.Components;

namespace DevExpress.Utils.Design {
	public class BaseScrollableControlDesigner : ScrollableControlDesigner, IXtraScrollableControlDesigner, ISmartTagGlyphObserver, IPropertiesEditorClientDesigner {
		DesignerActionListCollection actionList;
		ISmartTagProvider componentSmartTagProviderCore;
		/// <summary>
		/// Starts from the base glyphs; when component smart tags are on, the provider updates the
		/// collection, and if it returns a smart tag, its owner control and glyph bounds go to
		/// OnComponentSmartTagChangedCore.
		/// </summary>
		public override GlyphCollection GetGlyphs(GlyphSelectionType selectionType) {
			GlyphCollection glyphs = base.GetGlyphs(selectionType);
			if(CanUseComponentSmartTags) {
				var smartTag = ComponentSmartTagProvider.UpdateGlyphs(glyphs);
				if(smartTag != null)
					OnComponentSmartTagChangedCore(smartTag.OwnerControl, smartTag.GlyphBounds);
			}
			return glyphs;
		}
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			// Only for a new component that the parser reports as having a smart tag; the
			// selection sync is posted with BeginInvoke so it runs later on the control's thread
			// rather than inside this call, and it is skipped when the control has no handle yet.
			if(CanUseComponentSmartTags && ComponentSmartTagProvider.SmartTagInfoParser !=null && ComponentSmartTagProvider.SmartTagInfoParser.HasSmartTag(Component)) {
				if(Control.IsHandleCreated)
					Control.BeginInvoke(new Action(() => {
						BehaviorService.SyncSelection();
					}));
			}
		}
		public override DesignerActionListCollection ActionLists {
			get {
				// Built once and cached, so RegisterActionLists is consulted only on the first
				// read of ActionLists.
				if(actionList == null) {
					actionList = CreateActionLists();
				}
				return actionList;
			}
		}
		protected virtual DesignerActionListCollection CreateActionLists() {
			DesignerActionListCollection list = new DesignerActionListCollection();
			RegisterActionLists(list);
			return list;
		}
		protected virtual void RegisterActionLists(DesignerActionListCollection list) {
			RegisterAboutAction(list);
		}
		protected virtual void RegisterAboutAction(DesignerActionListCollection list) {
			var aboutAction = GetAboutAction();
			// GetAboutAction returns null here, so by default only the default smart tags are
			// added; a non-null about list is appended at the end.
			if(aboutAction != null)
				list.Insert(list.Count, aboutAction);
			DXSmartTagsHelper.CreateDefaultSmartTags(this, list);
		}
		protected virtual DXAboutActionList GetAboutAction() {
			return null;
		}
		protected virtual bool CanUsePropertiesEditor {
			get { return true; }
		}
		/// <summary>
		/// False by default, so GetGlyphs and InitializeNewComponent do no smart tag provider work
		/// unless a subclass overrides this.
		/// </summary>
		protected virtual bool CanUseComponentSmartTags {
			get { return false; }
		}
		protected ISmartTagProvider ComponentSmartTagProvider {
			get {
				// Created on first use with the component's current Site as service provider, then
				// kept for the designer's lifetime.
				if(componentSmartTagProviderCore == null)
					componentSmartTagProviderCore = CreateComponentSmartTagProviderCore(Component.Site);
				return componentSmartTagProviderCore;
			}
		}
		protected virtual ISmartTagProvider CreateComponentSmartTagProviderCore(IServiceProvider serviceProvider) { return new ControlSmartTagProviderBase(serviceProvider); }
		void ISmartTagGlyphObserver.OnComponentSmartTagChanged(Control owner, Rectangle glyphBounds) {
			OnComponentSmartTagChangedCore(owner, glyphBounds);
		}
		protected virtual void OnComponentSmartTagChangedCore(Control owner, Rectangle glyphBounds) { }
		bool IPropertiesEditorClientDesigner.CanUsePropertiesEditor { get { return CanUsePropertiesEditor; } }
		void IXtraScrollableControlDesigner.Update() {
			Update();
		}
		protected virtual void Update() {
		}
	}
	/// <summary>
	/// Passes empty text and category to the base; DisplayName calls the delegate on every read,
	/// and Category returns that same text.
	/// </summary>
	public class DesignerActionHeaderItemEx : DesignerActionTextItem {
		GetDisplayNameDelegate getDisplayName;
		public DesignerActionHeaderItemEx(GetDisplayNameDelegate getDisplayName) : base("", "") {
			this.getDisplayName = getDisplayName;
		}
		public override string DisplayName {
			get { return getDisplayName(); }
		}
		public override string Category {
			get { return DisplayName; }
		}
	}
	public class SingleMethodActionList : DesignerActionList {
		MethodInvoker method;
		string displayName;
		bool useAsVerb;
		public SingleMethodActionList(ComponentDesigner designer, MethodInvoker method, string displayName, bool useAsVerb)
			: base(designer.Component) {
			this.useAsVerb = useAsVerb;
			this.displayName = displayName;
			this.method = method;
		}
		public override DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection items = new DesignerActionItemCollection();
			// The item refers to this list's method by the name "Invoke", so renaming Invoke
			// breaks the action.
			items.Add(new DesignerActionMethodItem(this, "Invoke", displayName, useAsVerb));
			return items;
		}
		public void Invoke() {
			if(method != null) method();
		}
	}
	public class DXStackHelper {
		public static bool IsCalledFromDataWindow {
			get {
				return ContainsMethod("InvokeTableCreator", 3, 16);
			}
		}
		/// <summary>
		/// Checks only when the stack has more than minFrameCount frames, then scans frames 2
		/// through maxFramePosition, skipping this method and its direct caller, and matches the
		/// method name alone, not its type. With the values from IsCalledFromDataWindow, a stack of
		/// 3 frames returns false at once; a deeper one has frames 2 to 16 checked.
		/// </summary>
		public static bool ContainsMethod(string method, int minFrameCount, int maxFramePosition) {
			System.Diagnostics.StackTrace stack = new System.Diagnostics.StackTrace();
			if(stack.FrameCount > minFrameCount) {
				for(int i = 2; i < stack.FrameCount; i++) {
					if(i > maxFramePosition) break;
					System.Diagnostics.StackFrame frame = stack.GetFrame(i);
					System.Reflection.MemberInfo info = frame.GetMethod();
					if(info != null && info.Name == method) return true;
				}
			}
			return false;
		}
	}
}
