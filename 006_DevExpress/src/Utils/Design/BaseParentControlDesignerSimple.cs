/*
 * Windows Forms parent-control designer that adds optional smart-tag glyph handling and forwards
 * component changes to a cache helper. Initialize registers helper services and subscribes to
 * ComponentChanged, and Dispose undoes that subscription and disposes the smart-tag provider if
 * one was created. GetGlyphs lets the provider update the base glyphs and passes any resulting
 * info to an overridable hook, which the ISmartTagGlyphObserver interface also reaches. Smart tags
 * stay off unless a subclass overrides CanUseComponentSmartTags.
 */
using DevExpress.Design.Internal;
using DevExpress.Utils.Registrator;
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;

namespace DevExpress.Utils.Design {
	public class BaseParentControlDesignerSimple : ParentControlDesigner, ISmartTagGlyphObserver, IPropertiesEditorClientDesigner {
		/// <summary>
		/// Both fields are filled lazily by their properties below; Dispose checks them directly so
		/// it never creates either one.
		/// </summary>
		IComponentChangeService componentChangeServiceCore;
		ISmartTagProvider componentSmartTagProviderCore;
		protected virtual bool CanUsePropertiesEditor { get { return true; } }
		public override GlyphCollection GetGlyphs(GlyphSelectionType selectionType) {
			GlyphCollection glyphs = base.GetGlyphs(selectionType);
			// Checked first so the provider is never built while smart tags are disabled.
			if(CanUseComponentSmartTags) {
				SmartTagInfo info = ComponentSmartTagProvider.UpdateGlyphs(glyphs);
				if(info != null) {
					OnComponentSmartTagChangedCore(info.OwnerControl, info.GlyphBounds);
				}
			}
			return glyphs;
		}
		protected IComponentChangeService ComponentChangeService {
			get {
				if(componentChangeServiceCore == null) {
					componentChangeServiceCore = (IComponentChangeService)GetService(typeof(IComponentChangeService));
				}
				return componentChangeServiceCore;
			}
		}
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			// The handle check is required because Control.BeginInvoke needs a created window
			// handle.
			if(CanUseComponentSmartTags && 
				ComponentSmartTagProvider.SmartTagInfoParser != null &&
				ComponentSmartTagProvider.SmartTagInfoParser.HasSmartTag(Component) && Control.IsHandleCreated) {
				// BeginInvoke queues SyncSelection on the message loop, so it runs after this
				// initialization has finished.
				Control.BeginInvoke(new Action(() => BehaviorService.SyncSelection()));
			}
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			if(component != null) {
				LookAndFeelServiceHelper.AddVsLookAndFeelService(component.Site);
			}
			RegistratorHelper.SetServiceProvider(GetService(typeof(IDesignerHost)) as IServiceProvider);
			PropertyGridExtender.Check(this);
			if(ComponentChangeService != null) {
				ComponentChangeService.ComponentChanged += ComponentChangeService_ComponentChanged;
			}
		}
		protected virtual void ComponentChangeService_ComponentChanged(object sender, ComponentChangedEventArgs e) {
			ComponentCacheHelper.EnsureEntryRemovedOnLocalizationPropertyChanged(Component, e.Member, GetService);
		}
		protected virtual bool CanUseComponentSmartTags { get { return false; } }
		protected ISmartTagProvider ComponentSmartTagProvider {
			get {
				if(componentSmartTagProviderCore == null) {
					// Uses the component's Site as the service provider, so it needs a sited
					// component.
					componentSmartTagProviderCore = CreateComponentSmartTagProviderCore(Component.Site);
				}
				return componentSmartTagProviderCore;
			}
		}
		protected virtual ISmartTagProvider CreateComponentSmartTagProviderCore(IServiceProvider serviceProvider) {
			return new ControlSmartTagProviderBase(serviceProvider);
		}
		void ISmartTagGlyphObserver.OnComponentSmartTagChanged(Control owner, Rectangle glyphBounds) {
			OnComponentSmartTagChangedCore(owner, glyphBounds);
		}
		bool IPropertiesEditorClientDesigner.CanUsePropertiesEditor { get { return CanUsePropertiesEditor; } }
		protected virtual void OnComponentSmartTagChangedCore(Control owner, Rectangle glyphBounds) { }
		protected override void Dispose(bool disposing) {
			if(disposing) {
				// Reads the field so disposal does not create a provider just to dispose it.
				if(componentSmartTagProviderCore != null) {
					ComponentSmartTagProvider.Dispose();
				}
				if(componentChangeServiceCore != null) {
					ComponentChangeService.ComponentChanged -= ComponentChangeService_ComponentChanged;
				}
				// Only the provider is cleared; the change-service reference is kept.
				componentSmartTagProviderCore = null;
			}
			base.Dispose(disposing);
		}
	}
}
