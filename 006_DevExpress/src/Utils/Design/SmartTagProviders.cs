using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// A designer told where its component's smart-tag glyph now sits.
	/// </summary>
	public interface ISmartTagGlyphObserver {
		void OnComponentSmartTagChanged(Control owner, Rectangle glyphBounds);
	}
	/// <summary>
	/// A designer that lets the "All Properties..." editor open on its component.
	/// </summary>
	public interface IPropertiesEditorClientDesigner {
		bool CanUsePropertiesEditor { get; }
	}
	/// <summary>
	/// Where a component's smart-tag glyph was put: the control it is drawn over and its bounds in
	/// adorner coordinates.
	/// </summary>
	public class SmartTagInfo {
		public SmartTagInfo(Control ownerControl, Rectangle glyphBounds) {
			OwnerControl = ownerControl;
			GlyphBounds = glyphBounds;
		}
		public Control OwnerControl { get; private set; }
		public Rectangle GlyphBounds { get; private set; }
	}
	/// <summary>
	/// Tells whether a component has anything to show in a smart tag: its designer offers at least
	/// one action list.
	/// </summary>
	public class SmartTagInfoParser {
		readonly IServiceProvider serviceProvider;
		public SmartTagInfoParser(IServiceProvider serviceProvider) {
			this.serviceProvider = serviceProvider;
		}
		public bool HasSmartTag(IComponent component) {
			if(component == null) return false;
			IDesignerHost host = (serviceProvider ?? component.Site)?.GetService(typeof(IDesignerHost)) as IDesignerHost;
			ComponentDesigner designer = host?.GetDesigner(component) as ComponentDesigner;
			return designer != null && designer.ActionLists != null && designer.ActionLists.Count > 0;
		}
	}
	public interface ISmartTagProvider : IDisposable {
		SmartTagInfoParser SmartTagInfoParser { get; }
		SmartTagInfo UpdateGlyphs(GlyphCollection glyphs);
		void RemoveGlyph();
	}
	public enum SelectionChangedState { SelectionChanged, SelectionLost }
	public class SelectionChangedEventArgs : EventArgs {
		public SelectionChangedEventArgs(SelectionChangedState selectionState) {
			SelectionState = selectionState;
		}
		public SelectionChangedState SelectionState { get; private set; }
	}
	public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs args);
	/// <summary>
	/// Smart-tag provider of a component that lives in the component tray: it reports when the
	/// component gains or loses the selection.
	/// </summary>
	public interface IComponentSmartTagProvider : ISmartTagProvider {
		event SelectionChangedEventHandler SelectionChanged;
	}
	/// <summary>
	/// Puts the DevExpress smart-tag glyph in place of the standard one on a control: the standard
	/// glyph of the component is taken out of the collection and the component's own glyph, which
	/// opens the action panel, is put in its place.
	/// </summary>
	public class ControlSmartTagProviderBase : ISmartTagProvider {
		readonly IServiceProvider serviceProvider;
		SmartTagInfoParser parser;
		Glyph glyph;
		GlyphCollection lastGlyphs;
		public ControlSmartTagProviderBase(IServiceProvider serviceProvider) {
			this.serviceProvider = serviceProvider;
		}
		protected IServiceProvider ServiceProvider { get { return serviceProvider; } }
		protected IComponent Component { get { return (serviceProvider as ISite)?.Component; } }
		protected BehaviorService BehaviorService { get { return serviceProvider?.GetService(typeof(BehaviorService)) as BehaviorService; } }
		public SmartTagInfoParser SmartTagInfoParser {
			get { return parser ?? (parser = new SmartTagInfoParser(serviceProvider)); }
		}
		/// <summary>
		/// Returns null (and changes nothing) when the host has no BehaviorService, the component is
		/// not a control or it has no action lists.
		/// </summary>
		public virtual SmartTagInfo UpdateGlyphs(GlyphCollection glyphs) {
			Control control = Component as Control;
			BehaviorService behaviorService = BehaviorService;
			if(glyphs == null || control == null || behaviorService == null || !SmartTagInfoParser.HasSmartTag(control)) return null;
			for(int i = glyphs.Count - 1; i >= 0; i--) {
				if(glyphs[i].GetType().Name == "DesignerActionGlyph")
					glyphs.RemoveAt(i);
			}
			Rectangle bounds = DesignTimeGlyphHelper.CalcGlyphBounds(control, behaviorService.ControlRectInAdornerWindow(control));
			glyph = new ComponentItemDesignerActionGlyph(bounds, control, new ComponentItemDesignerActionBehavior(behaviorService, control, serviceProvider));
			glyphs.Insert(0, glyph);
			lastGlyphs = glyphs;
			SmartTagInfoCache.Default.Add(control, new SmartTagCacheElement(control, (ComponentItemDesignerActionGlyph)glyph));
			return new SmartTagInfo(control, bounds);
		}
		public virtual void RemoveGlyph() {
			if(glyph != null && lastGlyphs != null && lastGlyphs.Contains(glyph))
				lastGlyphs.Remove(glyph);
			glyph = null;
		}
		public virtual void Dispose() {
			RemoveGlyph();
			lastGlyphs = null;
		}
	}
	/// <summary>
	/// Smart-tag provider of a tray component: it follows the host's selection service and raises
	/// SelectionChanged when the component is selected or loses the selection.
	/// </summary>
	public class ComponentSmartTagProviderBase : ControlSmartTagProviderBase, IComponentSmartTagProvider {
		ISelectionService selectionService;
		bool selected;
		public ComponentSmartTagProviderBase(IServiceProvider serviceProvider) : base(serviceProvider) {
			selectionService = serviceProvider?.GetService(typeof(ISelectionService)) as ISelectionService;
			if(selectionService != null)
				selectionService.SelectionChanged += OnSelectionServiceChanged;
		}
		public event SelectionChangedEventHandler SelectionChanged;
		void OnSelectionServiceChanged(object sender, EventArgs e) {
			bool nowSelected = Component != null && selectionService.GetComponentSelected(Component);
			if(nowSelected)
				RaiseSelectionChanged(SelectionChangedState.SelectionChanged);
			else if(selected)
				RaiseSelectionChanged(SelectionChangedState.SelectionLost);
			selected = nowSelected;
		}
		protected void RaiseSelectionChanged(SelectionChangedState state) {
			SelectionChanged?.Invoke(this, new SelectionChangedEventArgs(state));
		}
		public override void Dispose() {
			if(selectionService != null)
				selectionService.SelectionChanged -= OnSelectionServiceChanged;
			selectionService = null;
			base.Dispose();
		}
	}
	/// <summary>
	/// The cached state of the smart-tag panel open for one component: the control it belongs to
	/// and the popup that shows the panel.
	/// </summary>
	public class SmartTagCacheElement : IDisposable {
		public SmartTagCacheElement(Control owner, ComponentItemDesignerActionGlyph glyph) {
			Owner = owner;
			Glyph = glyph;
		}
		public Control Owner { get; private set; }
		public ComponentItemDesignerActionGlyph Glyph { get; private set; }
		public void UpdateAdornerBounds() {
			Glyph?.Adorner?.Invalidate();
		}
		public void UpdateGlyphLocation() {
			if(Glyph == null || Owner == null) return;
			BehaviorService service = Glyph.ComponentBehavior.BehaviorService;
			if(service != null)
				Glyph.BoundsCore = DesignTimeGlyphHelper.CalcGlyphBounds(Owner, service.ControlRectInAdornerWindow(Owner));
		}
		public void UpdatePopupPanelLocation() {
			if(Glyph != null)
				ComponentSmartTagPopupManager.Current.UpdatePopupLocation(new Point(Glyph.Bounds.Right, Glyph.Bounds.Top));
		}
		public bool UpdatePopupPanelContent() {
			if(!ComponentSmartTagPopupManager.Current.IsPopupOpen) return false;
			ComponentSmartTagPopupManager.Current.RefreshSmartPanel();
			return true;
		}
		public bool HidePopupPanel() {
			if(!ComponentSmartTagPopupManager.Current.IsPopupOpen) return false;
			ComponentSmartTagPopupManager.Current.HideUI();
			return true;
		}
		public void Dispose() {
			HidePopupPanel();
			Owner = null;
			Glyph = null;
		}
	}
	/// <summary>
	/// The items every DevExpress designer adds to its smart tag.
	/// </summary>
	public static class DXSmartTagsHelper {
		/// <summary>
		/// Adds the "All Properties..." list when the designer lets the properties editor open.
		/// </summary>
		public static void CreateDefaultSmartTags(ComponentDesigner designer, DesignerActionListCollection list) {
			if(designer == null || list == null || designer.Component == null) return;
			IPropertiesEditorClientDesigner client = designer as IPropertiesEditorClientDesigner;
			if(client != null && !client.CanUsePropertiesEditor) return;
			foreach(DesignerActionList item in list)
				if(item is PropertiesEditorActionList) return;
			list.Add(new PropertiesEditorActionList(designer.Component));
		}
		public static void CreateDefaultLinks(ComponentDesigner designer, DesignerActionListCollection list) {
			CreateDefaultSmartTags(designer, list);
		}
		/// <summary>
		/// A text line naming the component's type and the assembly it comes from.
		/// </summary>
		public static DesignerActionItem CreateCustomSupportLink(ComponentDesigner designer, DesignerActionList list, string assemblyName, string typeName) {
			return new DesignerActionTextItem(string.Format("{0} ({1})", typeName, assemblyName), "Support");
		}
	}
	/// <summary>
	/// Hides the smart-tag panel open for a component before a dialog takes its place.
	/// </summary>
	public static class EditorContextHelperEx {
		public static bool HideSmartPanel(IComponent component) {
			bool hidden = BaseDesignerActionListGlyphHelper.HideSmartPanel(component);
			if(ComponentSmartTagPopupManager.Current.IsPopupOpenFor(component)) {
				ComponentSmartTagPopupManager.Current.HideUI();
				hidden = true;
			}
			return hidden;
		}
	}
}
