/*
 * Base designers for controls and for non-visual components that build smart-tag action lists
 * lazily and can attach a smart-tag glyph provider. When the "Language" property changes, they
 * drop the component's entry from the internal serialization component cache. ComponentCacheHelper
 * reaches that cache through reflection, so nothing happens where the internal type is absent.
 * DXAboutActionList supplies an optional "About" smart-tag item. Win32 decodes mouse-message
 * parameters into points and buttons.
 */
#region Using
using System;
using System.Reflection;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Collections.Generic;
using DevExpress.Utils;
using DevExpress.LookAndFeel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils.About;
using DevExpress.XtraEditors.Controls;
using DevExpress.LookAndFeel.Design;
using DevExpress.XtraEditors;
using DevExpress.XtraTabbedMdi;
using DevExpress.Skins;
using DevExpress.XtraBars;
using DevExpress.Utils.Design;
using DevExpress.Utils.Registrator;
using DevExpress.XtraEditors.Repository;
using System.Drawing.Design;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.VisualStudioInterop.Base.Helpers;
using DevExpress.Data.Internal;
#endregion
namespace DevExpress.Utils.Design {
	/// <summary>
	/// Control designer. Action lists are built by CreateActionLists, then RegisterActionLists,
	/// then RegisterAboutAction, and cached in actionLists. ResetActionLists clears the cache so
	/// the next ActionLists read rebuilds it.
	/// </summary>
	public class BaseControlDesignerSimple : System.Windows.Forms.Design.ControlDesigner, ISmartTagGlyphObserver, IPropertiesEditorClientDesigner {
		DesignerActionListCollection actionLists;
		public override DesignerActionListCollection ActionLists {
			get {
				// When verbs act as the action list, the base list is returned and the cached
				// field is neither read nor filled.
				if(UseVerbsAsActionList) return base.ActionLists;
				// With AlwaysCreateActionLists true, every read builds a new collection and the
				// cache is only a holder for the latest one.
				if(actionLists == null || AlwaysCreateActionLists)
					actionLists = CreateActionLists();
				return actionLists;
			}
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			// The host is handed to RegistratorHelper as a service provider. If the host service
			// is missing, the "as" cast passes null.
			RegistratorHelper.SetServiceProvider(GetService(typeof(IDesignerHost)) as IServiceProvider);
			DevExpress.Design.Internal.PropertyGridExtender.Check(this);
			// Subscribed only if the service exists. Dispose checks the cached field before
			// unsubscribing, so the subscription and its removal stay paired.
			if(ComponentChangeService != null)
				ComponentChangeService.ComponentChanged += ComponentChangeService_ComponentChanged;
		}
		protected virtual void ComponentChangeService_ComponentChanged(object sender, ComponentChangedEventArgs e) {
			// The member can be null for a change without a specific member. The helper ignores
			// that case and every name other than "Language".
			ComponentCacheHelper.EnsureEntryRemovedOnLocalizationPropertyChanged(Component, e.Member, GetService);
		}
		public override void InitializeNewComponent(System.Collections.IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			// All four conditions must hold: smart tags enabled, a parser present, a smart tag
			// defined for this component and a created handle, which BeginInvoke needs. The
			// selection sync then runs later on the UI thread, after this method has returned.
			if(CanUseComponentSmartTags && ComponentSmartTagProvider.SmartTagInfoParser != null && ComponentSmartTagProvider.SmartTagInfoParser.HasSmartTag(Component) && Control.IsHandleCreated)
				Control.BeginInvoke(new Action(() => {
					BehaviorService.SyncSelection();
				}));
			UAlgo.Default.DoEventObject(10, 1, Component);
		}
		protected virtual DesignerActionListCollection CreateActionLists() {
			DesignerActionListCollection res = new DesignerActionListCollection();
			RegisterActionLists(res);
			return res;
		}
		protected virtual void RegisterActionLists(DesignerActionListCollection list) {
			RegisterAboutAction(list);
		}
		protected virtual void RegisterAboutAction(DesignerActionListCollection list) {
			DXAboutActionList about = GetAboutAction();
			// Inserting at list.Count appends, so the About list comes before the default smart
			// tags added next.
			if(about != null)
				list.Insert(list.Count, about);
			DXSmartTagsHelper.CreateDefaultSmartTags(this, list);
		}
		protected virtual DXAboutActionList GetAboutAction() { return null; }
		protected virtual void ResetActionLists() {
			actionLists = null;
		}
		#region API
		protected virtual bool CanUsePropertiesEditor { get { return true; } }
		protected virtual bool UseVerbsAsActionList { get { return false; } }
		protected virtual bool AlwaysCreateActionLists { get { return false; } }
		#endregion
		#region SmartTags
		public override System.Windows.Forms.Design.Behavior.GlyphCollection GetGlyphs(System.Windows.Forms.Design.Behavior.GlyphSelectionType selectionType) {
			System.Windows.Forms.Design.Behavior.GlyphCollection glyphs = base.GetGlyphs(selectionType);
			if(CanUseComponentSmartTags) {
				// The provider updates the same glyph collection that is returned. A non-null info
				// means a smart-tag glyph was placed, and its owner and bounds go to the
				// overridable hook.
				SmartTagInfo info = ComponentSmartTagProvider.UpdateGlyphs(glyphs);
				if(info != null)
					OnComponentSmartTagChangedCore(info.OwnerControl, info.GlyphBounds);
			}
			return glyphs;
		}
		IComponentChangeService componentChangeServiceCore;
		protected IComponentChangeService ComponentChangeService {
			get {
				// The service is fetched lazily and cached. If it is unavailable the field stays
				// null and the lookup is retried on the next read.
				if(componentChangeServiceCore == null)
					componentChangeServiceCore = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
				return componentChangeServiceCore;
			}
		}
		public bool IsUseComponentSmartTags { get { return CanUseComponentSmartTags; } }
		protected virtual bool CanUseComponentSmartTags { get { return false; } }
		ISmartTagProvider componentSmartTagProviderCore;
		protected ISmartTagProvider ComponentSmartTagProvider {
			get {
				// Built on first access from the component's site. Dispose inspects the field
				// rather than the property so that it does not create a provider only to dispose
				// it.
				if(componentSmartTagProviderCore == null)
					componentSmartTagProviderCore = CreateComponentSmartTagProviderCore(Component.Site);
				return componentSmartTagProviderCore;
			}
		}
		protected virtual ISmartTagProvider CreateComponentSmartTagProviderCore(IServiceProvider serviceProvider) {
			return new ControlSmartTagProviderBase(serviceProvider);
		}
		void ISmartTagGlyphObserver.OnComponentSmartTagChanged(Control owner, Rectangle glyphBounds) {
			OnComponentSmartTagChangedCore(owner, glyphBounds);
		}
		#endregion
		bool IPropertiesEditorClientDesigner.CanUsePropertiesEditor { get { return CanUsePropertiesEditor; } }
	  protected virtual void OnComponentSmartTagChangedCore(Control owner, Rectangle glyphBounds) {
	  }
		protected override void Dispose(bool disposing) {
			if(disposing) {
				if(componentSmartTagProviderCore != null) {
					// Disposal is guarded by the field, so a provider that was never created is
					// not created here.
					ComponentSmartTagProvider.Dispose();
				}
				if(componentChangeServiceCore != null) ComponentChangeService.ComponentChanged -= ComponentChangeService_ComponentChanged;
				componentSmartTagProviderCore = null;
			}
			base.Dispose(disposing);
		}
  }
	#region SSTD component designer
	/// <summary>
	/// Non-visual component designer with the same action-list and cache rules. Here the smart-tag
	/// provider raises SelectionChanged, which drives glyph updates.
	/// </summary>
	public class BaseComponentDesignerSimple : System.ComponentModel.Design.ComponentDesigner, ISmartTagGlyphObserver, IPropertiesEditorClientDesigner {
		protected T GetService<T>() {
			return (T)GetService(typeof(T));
		}
		IComponentChangeService componentChangeServiceCore;
		protected IComponentChangeService ComponentChangeService {
			get {
				if(componentChangeServiceCore == null)
					componentChangeServiceCore = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
				return componentChangeServiceCore;
			}
		}
		DesignerActionListCollection actionLists;
		public override DesignerActionListCollection ActionLists {
			get {
				// PatchComponentTray runs before returning the base list, as in CreateActionLists.
				if(UseVerbsAsActionList) {
					PatchComponentTray();
					return base.ActionLists;
				}
				if(actionLists == null || AlwaysCreateActionLists)
					actionLists = CreateActionLists();
				return actionLists;
			}
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			// Reading the provider here creates it. Dispose then finds the field set and removes
			// this handler.
			if(CanUseComponentSmartTags)
				ComponentSmartTagProvider.SelectionChanged += ComponentSmartTagSelectionChanged;
			if(ComponentChangeService != null)
				ComponentChangeService.ComponentChanged += ComponentChangeService_ComponentChanged;
		}
		protected virtual void ComponentChangeService_ComponentChanged(object sender, ComponentChangedEventArgs e) {
			ComponentCacheHelper.EnsureEntryRemovedOnLocalizationPropertyChanged(Component, e.Member, GetService);
		}
		#region SmartTags
		protected virtual void OnComponentSmartTagChangedCore(Control owner, Rectangle glyphBounds) {
		}
		protected virtual IComponentSmartTagProvider CreateComponentSmartTagProviderCore(IServiceProvider serviceProvider) {
			return new ComponentSmartTagProviderBase(serviceProvider); 
		}
		void ISmartTagGlyphObserver.OnComponentSmartTagChanged(Control owner, Rectangle glyphBounds) {
			OnComponentSmartTagChangedCore(owner, glyphBounds);
		}
		protected override void Dispose(bool disposing) {
			if(disposing) {
				if(componentSmartTagProviderCore != null) {
					// The handler is removed before the provider is disposed, so a disposed
					// provider holds no reference to this designer.
					ComponentSmartTagProvider.SelectionChanged -= ComponentSmartTagSelectionChanged;
					ComponentSmartTagProvider.Dispose();
				}
				if(componentChangeServiceCore != null) ComponentChangeService.ComponentChanged -= ComponentChangeService_ComponentChanged;
				// base.Dispose is called after this block, as in the control designer.
				componentSmartTagProviderCore = null;
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// A real selection change recomputes the glyph, and any other state removes it.
		/// UpdateGlyphs receives null because a component designer has no glyph collection of its
		/// own.
		/// </summary>
		void ComponentSmartTagSelectionChanged(object sender, SelectionChangedEventArgs args) {
			if(args.SelectionState == SelectionChangedState.SelectionChanged) {
				SmartTagInfo info = ComponentSmartTagProvider.UpdateGlyphs(null);
				if(info != null)
					OnComponentSmartTagChangedCore(info.OwnerControl, info.GlyphBounds);
			} else {
				ComponentSmartTagProvider.RemoveGlyph();
			}
		}
		#endregion
		virtual protected bool AlwaysCreateActionLists { get { return false; } }
		virtual protected bool CanUseComponentSmartTags { get { return false; } }
		/// <summary>
		/// The default here is false, while the control designer defaults to true.
		/// </summary>
		protected virtual bool CanUsePropertiesEditor { get { return false; } }
		IComponentSmartTagProvider componentSmartTagProviderCore;
		protected IComponentSmartTagProvider ComponentSmartTagProvider {
			get {
				if(componentSmartTagProviderCore == null)
					componentSmartTagProviderCore = CreateComponentSmartTagProviderCore(Component.Site);
				return componentSmartTagProviderCore;
			}
		}
		protected virtual bool UseVerbsAsActionList { get { return false; } }
		public override void InitializeNewComponent(System.Collections.IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			UAlgo.Default.DoEventObject(10, 1, Component);
		}
		protected void PatchComponentTray() {
		}
		protected virtual System.ComponentModel.Design.DesignerActionListCollection CreateActionLists() {
			DesignerActionListCollection res = new DesignerActionListCollection();
			RegisterActionLists(res);
			PatchComponentTray();
			return res;
		}
		protected virtual void RegisterActionLists(DesignerActionListCollection list) {
			RegisterAboutAction(list);
		}
		protected virtual void RegisterAboutAction(DesignerActionListCollection list) {
			DXAboutActionList about = GetAboutAction();
			if(about != null)
				list.Insert(list.Count, about);
			DXSmartTagsHelper.CreateDefaultSmartTags(this, list);
		}
		protected virtual DXAboutActionList GetAboutAction() { return null; }
		bool IPropertiesEditorClientDesigner.CanUsePropertiesEditor { get { return CanUsePropertiesEditor; } }
	}
	public static class ComponentCacheHelper {
		/// <summary>
		/// Full name of an internal framework type, looked up by reflection instead of being
		/// referenced at compile time.
		/// </summary>
		const string ComponentCacheType = "System.ComponentModel.Design.Serialization.ComponentCache";
		static readonly System.Type cacheType;
		static readonly MethodInfo removeEntryMethod;
		/// <summary>
		/// The type initializer throws when the internal type has no RemoveEntry method, so the first
		/// use of this class then fails with TypeInitializationException. Without the type (Mono's
		/// System.Design has none) there is no cache to clear.
		/// </summary>
		static ComponentCacheHelper() {
			// The type is searched in the assembly that defines DesignerActionList. If it is not
			// found, cacheType stays null and every method below does nothing.
			cacheType = SafeTypeResolver.GetKnownType(typeof(System.ComponentModel.Design.DesignerActionList).Assembly, ComponentCacheType);
			if(cacheType != null) {
				// Only a non-public instance method is accepted, and it must take the component as
				// its single argument, matching the Invoke call below.
				removeEntryMethod = cacheType.GetMethod("RemoveEntry", BindingFlags.Instance | BindingFlags.NonPublic);
				if(removeEntryMethod == null)
					throw new NotSupportedException("Native API for the Serialization.ComponentCache.RemoveEntry accessor is changed dramatically! Please check the actual sources and a ComponentCacheHelper class.");
			}
		}
		public static object GetComponentCacheService(IServiceProvider serviceProvider) {
			// Returns null when there is no provider or no cache type. Otherwise it returns
			// whatever the provider registered under the internal type.
			return serviceProvider == null || cacheType == null ? null : serviceProvider.GetService(cacheType);
		}
		public static void RemoveEntryFromCache(IComponent component, IServiceProvider serviceProvider) {
			RemoveEntryFromCacheCore(component, GetComponentCacheService(serviceProvider));
		}
		public static void RemoveEntryFromCache(IComponent component, Func<Type, object> getService) {
			// getService is not called at all when the cache type is unknown.
			RemoveEntryFromCacheCore(component, cacheType == null ? null : getService(cacheType));
		}
		public static void EnsureEntryRemovedOnLocalizationPropertyChanged(IComponent component, MemberDescriptor member, Func<Type, object> getService) {
			// Only a member named exactly "Language" triggers removal. For example, a change to
			// "Text" is ignored.
			if(member != null && member.Name == "Language")
				RemoveEntryFromCacheCore(component, cacheType == null ? null : getService(cacheType));
		}
		private static void RemoveEntryFromCacheCore(IComponent component, object componentCacheService) {
			// All three values must be present. Otherwise nothing is invoked.
			if(removeEntryMethod != null && componentCacheService != null && component != null)
				removeEntryMethod.Invoke(componentCacheService, new object[] { component });
		}
	}
	#endregion
	/// <summary>
	/// Smart-tag list with a single "About" item that forwards to the delegate given at
	/// construction.
	/// </summary>
	public class DXAboutActionList : DesignerActionList {
		MethodInvoker aboutMethod;
		public DXAboutActionList(IComponent component, MethodInvoker aboutMethod) : base(component) {
			this.aboutMethod = aboutMethod;
		}
		public override System.ComponentModel.Design.DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection res = new DesignerActionItemCollection();
			// DesignerActionMethodItem calls the member named "About" on this list by name, so
			// renaming the About method would break the item.
			res.Add(new DesignerActionMethodItem(this, "About", "About", "Information"));
			return res;
		}
		public virtual void About() {
			// A null delegate makes the item do nothing.
			if(aboutMethod != null)
				aboutMethod();
		}
	}
	static class Win32 {
		#region Methods
		/// <summary>
		/// On 64-bit, ToInt32 throws for values outside the Int32 range. ToInt64 followed by a cast
		/// keeps the low 32 bits instead.
		/// </summary>
		internal static int GetInt(IntPtr ptr) {
			if(IntPtr.Size == 8)
				return (int)ptr.ToInt64();
			return ptr.ToInt32();
		}
		internal static Point GetPoint(IntPtr ptr) {
			// Point(int) takes X from the low 16 bits and Y from the high 16 bits. For example,
			// 0x00200010 gives (16, 32).
			return new Point(GetInt(ptr));
		}
		internal static MouseButtons GetButtons(Message msg) {
			int wParam = GetInt(msg.WParam);
			MouseButtons button = MouseButtons.None;
			// The wParam flag 0x0001 maps to Left and 0x0002 maps to Right, so a value of 0x0003
			// yields Left | Right. Other buttons are not reported.
			if((wParam & 0x0001) != 0)
				button |= MouseButtons.Left;
			if((wParam & 0x0002) != 0)
				button |= MouseButtons.Right;
			return button;
		}
		#endregion
	}
}
