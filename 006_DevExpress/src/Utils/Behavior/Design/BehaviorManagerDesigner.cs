/*
 * Adds design-time support to a behavior manager. The designer swaps in a synthetic "Behaviors"
 * property and offers an "Edit Behaviors" smart-tag action that opens its editor. It also keeps
 * the components that store behaviors' events in line with the behaviors. SaveUsedComponentsDT
 * records every current events storage, and after behaviors change, RemoveUnusedComponentsDT keeps
 * only the storages no longer referenced and removes and disposes them, so the two calls must
 * bracket each change. The array descriptor's SetValue follows this pattern when the collection
 * editor commits wrappers. When a component is deleted from the designer, either the behavior that
 * owns it as events storage is detached or the removed target's behaviors are cleared.
 */
using System;
using DevExpress.Utils.Design;
using System.ComponentModel.Design;
using DevExpress.Utils.Behaviors;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.Collections;

namespace DevExpress.Utils.Behavior.Design {
	public class BehaviorManagerDesigner : BaseComponentDesigner {
		/// <summary>
		/// Holds the events storages recorded between a save and a cleanup. Being a set, a storage
		/// recorded twice is still removed only once.
		/// </summary>
		HashSet<IComponent> usedEvents = new HashSet<IComponent>();
		IDesignerHost designerHost;
		protected BehaviorManager Manager { get { return Component as BehaviorManager; } }
		protected IDesignerHost DesignerHost {
			get {
				// The host is looked up once and cached on first access.
				if(designerHost == null)
					designerHost = GetService(typeof(IDesignerHost)) as IDesignerHost;
				return designerHost;
			}
		}
		protected override void PreFilterProperties(System.Collections.IDictionary properties) {
			// The synthetic Behaviors property is added under its own name before the base filter
			// runs, and ApplicationSettings is hidden from the grid.
			var p = new BehaviorArrayPropertyDescriptor(Component as BehaviorManager);
			properties.Add(p.Name, p);
			properties.Remove("ApplicationSettings");
			base.PreFilterProperties(properties);
		}
		#region for internal use
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SaveUsedComponentsDT() {
			// Takes a snapshot of the events storage of every current behavior that carries
			// events.
			foreach(var behavior in Manager.GetAllBehaviors()) {
				var withEvents = behavior as IBehaviorWithEvents;
				if(withEvents != null)
					usedEvents.Add(withEvents.Properties.GetEventsStorage());
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddUsedComponentsDT(IComponent events) {
			usedEvents.Add(events);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RemoveUnusedComponentsDT() {
			// Storages still referenced after the change are dropped from the set, leaving only
			// orphans. For example, if A and B were saved and only A is still used, B is removed
			// from the container and disposed.
			foreach(var behavior in Manager.GetAllBehaviors()) {
				var withEvents = behavior as IBehaviorWithEvents;
				if(withEvents != null)
					usedEvents.Remove(withEvents.Properties.GetEventsStorage());
			}
			foreach(var notNeeded in usedEvents) {
				Component.Site.Container.Remove(notNeeded);
				notNeeded.Dispose();
			}
			// Clearing the set lets the next save start from an empty record.
			usedEvents.Clear();
		}
		#endregion
		protected override void RegisterActionLists(DesignerActionListCollection list) {
			list.Add(new BehaviorManagerActionList(Component, this));
			base.RegisterActionLists(list);
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			// Subscribing lets the designer react when the user deletes components on the design
			// surface.
			if (ComponentChangeService != null)
				ComponentChangeService.ComponentRemoved += new ComponentEventHandler(ComponentChangeService_ComponentRemoved);
		}
		protected override void Dispose(bool disposing) {
			if(disposing) {
				if(ComponentChangeService != null)
					ComponentChangeService.ComponentRemoved -= new ComponentEventHandler(ComponentChangeService_ComponentRemoved);
				DisposeBehaviorWithEvents();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Unlike RemoveUnusedComponentsDT, this adds the current storages instead of subtracting
		/// them. Every events storage of the manager's behaviors, plus any still recorded, is
		/// therefore removed and disposed together with the designer.
		/// </summary>
		private void DisposeBehaviorWithEvents() {
			foreach(var behavior in Manager.GetAllBehaviors()) {
				var withEvents = behavior as IBehaviorWithEvents;
				if(withEvents != null)
					usedEvents.Add(withEvents.Properties.GetEventsStorage());
			}
			foreach(var notNeeded in usedEvents) {
				Component.Site.Container.Remove(notNeeded);
				notNeeded.Dispose();
			}
			usedEvents.Clear();
		}
		protected override void ComponentChangeService_ComponentChanged(object sender, ComponentChangedEventArgs e) {
			base.ComponentChangeService_ComponentChanged(sender, e);
			// After the base handling, references are added to the site when the helper reports
			// that the new value activates the skinnable dialog style.
			if(AllowAddXtraDialogsReferences(e))
				XtraDialogsDesignTimeAssemblyResolver.AddReferences(Component.Site);
		}
		static bool AllowAddXtraDialogsReferences(ComponentChangedEventArgs e) {
			return e.Component != null && XtraDialogsDesignTimeAssemblyResolver.IsSkinnableDialogStyleActivated(e.NewValue);
		}
		void ComponentChangeService_ComponentRemoved(object sender, ComponentEventArgs e) {
			if(Manager == null)
				return;
			// First case: the removed component is the events storage of one of the behaviors,
			// matched by reference. Only the first match is used.
			if(e.Component != null) {
				DevExpress.Utils.Behaviors.Behavior[] behaviors = Manager.GetAllBehaviors();
				DevExpress.Utils.Behaviors.Behavior toRemove = null;
				foreach(DevExpress.Utils.Behaviors.Behavior behavior in behaviors) {
					var behaviorWithEvents = behavior as IBehaviorWithEvents;
					if(behaviorWithEvents != null && behaviorWithEvents.Properties.GetEventsStorage() == e.Component) {
						toRemove = behavior;
						break;
					}
				}
				if(toRemove != null) {
					var comp = Manager.GetAttachedComponent(toRemove);
					var behaviors2 = Manager.GetBehaviors(comp);
					var list = behaviors2.ToList();
					list.Remove(toRemove);
					// Only that behavior leaves its target's list. For example, a target with [A,
					// B] whose B storage was deleted keeps [A]. The early return skips the second
					// case.
					Manager.SetBehaviors(comp, list.ToArray());
					return;
				}

			}
			if(e.Component != null) {
				// This branch runs when the removed component is not a behavior's events storage.
				DevExpress.Utils.Behaviors.Behavior[] behaviors = Manager.GetBehaviors(e.Component);
				if(behaviors == null || behaviors.Length == 0)
					return;
				// Saving before clearing lets the cleanup find and dispose the storages that only
				// the removed target's behaviors used.
				SaveUsedComponentsDT();
				Manager.SetBehaviors(e.Component, null);
				RemoveUnusedComponentsDT();
			}
		}
	}
	#region Type Converter
	/// <summary>
	/// Lists the value's ordinary properties and appends the synthetic Behaviors array property.
	/// </summary>
	public class BehaviorManagerTypeConverter : TypeConverter {
		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes) {
			PropertyDescriptorCollection properties = new PropertyDescriptorCollection(null);
			foreach(PropertyDescriptor pd in TypeDescriptor.GetProperties(value, attributes))
				properties.Add(pd);
			properties.Add(new BehaviorArrayPropertyDescriptor(value as DevExpress.Utils.Behaviors.BehaviorManager));
			return properties;
		}
	}
	sealed class BehaviorArrayPropertyDescriptor : PropertyDescriptor {
		readonly DevExpress.Utils.Behaviors.BehaviorManager manager;
		/// <summary>
		/// These attributes give the property its grid category, its collection editor and the
		/// array converter that renders it as a count with expandable rows.
		/// </summary>
		public BehaviorArrayPropertyDescriptor(DevExpress.Utils.Behaviors.BehaviorManager manager)
			: base("Behaviors", new Attribute[] { 
				new CategoryAttribute("Behavior"),
				new DisplayNameAttribute("Behaviors"),
				new EditorAttribute(typeof(BehaviorCollectionEditor), typeof(System.Drawing.Design.UITypeEditor)), 
				new TypeConverterAttribute(typeof(BehaviorArrayTypeConverter))
			}) {
			this.manager = manager;
		}
		public override object GetValue(object component) {
			// With no manager the grid gets an empty array, so it shows "Behavior[0]".
			if(manager == null)
				return new DevExpress.Utils.Behaviors.Behavior[0];
			// The value is the flat list of behaviors across all targets, not only those of the
			// component passed in.
			return manager.GetAllBehaviors();
		}
		public override void ResetValue(object component) {
		}
		IComponentChangeService GetComponentChangeService(IServiceProvider serviceProvider) {
			if(serviceProvider == null)
				return null;
			return serviceProvider.GetService(typeof(IComponentChangeService)) as IComponentChangeService;
		}
		public override void SetValue(object component, object value) {
			if(manager == null)
				return;
			// The value is expected to be the editor's sequence of BehaviorWrapper items. Other
			// items, and wrappers without a target, are skipped.
			IEnumerable behaviors = value as IEnumerable;
			IComponentChangeService service = GetComponentChangeService(manager.Site);
			// Changing and changed notifications bracket the whole rebuild, so listeners of the
			// change service see it as one change to the manager.
			if(service != null)
				service.OnComponentChanging(manager, null);
			var designer = EditorContextHelper.GetDesigner(manager) as BehaviorManagerDesigner;
			// Storages must be recorded before ClearBehaviors. After that, behaviors dropped in
			// the editor can no longer be reached to find their events storage.
			designer.SaveUsedComponentsDT();
			manager.ClearBehaviors();
			foreach(object behavior in behaviors) {
				BehaviorWrapper wrapper = behavior as BehaviorWrapper;
				if(wrapper == null || wrapper.Target == null)
					continue;
				var behaviorCore = BehaviorManagerDesignTimeHelper.Convert(wrapper, manager);
				// Each converted behavior is appended to its target's current list, so two
				// wrappers for one target end up as [b1, b2] in editor order.
				var val = manager.GetBehaviors(wrapper.Target);
				var list = val.ToList();
				list.Add(behaviorCore);
				manager.SetBehaviors(wrapper.Target, list.ToArray());
			}
			// Once all behaviors are rebuilt, storages that none of them references are removed
			// and disposed.
			designer.RemoveUnusedComponentsDT();
			if(service != null)
				service.OnComponentChanged(service, null, null, null);
		}
		public override bool CanResetValue(object component) {
			return false;
		}
		public override bool ShouldSerializeValue(object component) {
			// The synthetic property is never serialized itself.
			return false;
		}
		public override Type ComponentType {
			get { return typeof(Behaviors.BehaviorManager); }
		}
		public override bool IsReadOnly {
			get { return false; }
		}
		public override Type PropertyType {
			get { return typeof(DevExpress.Utils.Behaviors.Behavior[]); }
		}
	}
	#endregion
	#region ActionMethod
	/// <summary>
	/// Supplies the smart-tag panel with a single method item that calls EditBehaviors.
	/// </summary>
	public class BehaviorManagerActionList : System.ComponentModel.Design.DesignerActionList {
		IDesigner designerCore;
		public BehaviorManagerActionList(IComponent component, IDesigner designer)
			: base(component) {
			this.designerCore = designer;
		}
		public override DesignerActionItemCollection GetSortedActionItems() {
			DesignerActionItemCollection actionItems = new DesignerActionItemCollection();
			actionItems.Add(new DesignerActionMethodItem(this, "EditBehaviors", "Edit Behaviors"));
			return actionItems;
		}
		public void EditBehaviors() {
			EditorContextHelperEx.HideSmartPanel(Component);
			// The smart panel is hidden first, and then the editor of the "Behaviors" property
			// opens for the component.
			EditorContextHelper.EditValue(designerCore, Component, "Behaviors");
		}
	}
	#endregion
	public static class BehaviorManagerDesignTimeHelper {
		private static string GetUAlgoCreateBehaviorMessage(Behaviors.Behavior behavior, IComponent target) {
			return string.Format("BehaviorManager:Create({0} - {1})", behavior.GetType().Name, target.GetType().Name);
		}
		/// <summary>
		/// Creates a real behavior from a wrapper. It uses the first source type the manager offers
		/// for the target type and behavior type, or null when there is none, then copies the
		/// wrapper's properties through Assign. For wrappers made in the collection editor, it also
		/// passes an event to About.UAlgo.Default with a message naming the behavior and target
		/// types.
		/// </summary>
		public static Behaviors.Behavior Convert(BehaviorWrapper wrapper, Behaviors.BehaviorManager manager) {
			IEnumerable<Type> availableSourceTypes = manager.GetAvailableBehaviorSourceTypes(wrapper.Target.GetType(), wrapper.behaviorType);
			Behaviors.Behavior behavior = Behaviors.Behavior.Create(wrapper.behaviorType, availableSourceTypes.FirstOrDefault());
			behavior.Assign(wrapper.Properties);
			if(wrapper.createInCollectionEditor) {
				About.UAlgo.Default.DoEvent(10, 1, GetUAlgoCreateBehaviorMessage(behavior, wrapper.Target));
			}
			return behavior;
		}
	}
}
