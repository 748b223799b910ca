/*
 * Design-time editor for behavior collections that works in two modes: editing the
 * BehaviorManager's own list, or editing the behaviors of a single component. EditValue records
 * the edited instance and the first BehaviorManager in the container; IsManager compares the two,
 * and most methods branch on it. Existing behaviors become BehaviorWrapper items, and sited
 * events-storage components are created for behaviors that have events. The add drop-down offers
 * only types that still have a free target, given the wrappers already in the open list. On close,
 * component-mode wrappers are converted back to a Behavior array, while manager-mode wrappers are
 * returned unchanged. BehaviorDXEventsTabEx points the events tab at each item's events storage.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using System.Reflection;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Design;
using Image = System.Drawing.Image;
using DevExpress.Utils.Design.Internal.InternalCollectionHelper;
using System.Windows.Forms;
using DevExpress.Utils.Win;
using DevExpress.Utils.Design.Internal;

namespace DevExpress.Utils.Behavior.Design {
    public class BehaviorCollectionEditor : DXCollectionEditor {
        /// <summary>
        /// One instance shared by every editor as the "nothing to read" result, so adding to it
        /// would leak items across editors.
        /// </summary>
        internal static readonly List<BehaviorWrapper> EmptyList = new List<BehaviorWrapper>();
        /// <summary>
        /// Instance being edited, set in EditValue; it is the same reference as manager when the
        /// manager's own collection is edited.
        /// </summary>
        IComponent behaviorOwner;
        /// <summary>
        /// First BehaviorManager found in the design container by EditValue; it is not reset when a
        /// later call finds none.
        /// </summary>
        BehaviorManager manager;
        /// <summary>
        /// Kept so that InnerEditList can read the wrappers currently in the open form.
        /// </summary>
        BehaviorDXCollectionEditorForm behaviorDXCollectionEditorForm;
        public BehaviorCollectionEditor(Type type) : base(type) { }
        /// <summary>
        /// Reference equality, so two null fields also count as manager mode.
        /// </summary>
        bool IsManager { get { return behaviorOwner == manager; } }
        protected override DXCollectionEditorBase.DXCollectionEditorBaseForm CreateCollectionForm() {
            return behaviorDXCollectionEditorForm = new BehaviorDXCollectionEditorForm(this);
        }
        protected class BehaviorDXCollectionEditorForm : DXCollectionEditorBase.DXCollectionEditorBaseForm {
            internal BehaviorCollectionEditor behaviorCollectionEditor;
            internal BehaviorDXCollectionEditorContent behaviorDXCollectionEditorContent;
            public BehaviorDXCollectionEditorForm(DXCollectionEditorBase collectionEditor) : base(collectionEditor) {
                this.behaviorCollectionEditor = collectionEditor as BehaviorCollectionEditor;
                // Seeds the add-button state; OnShown recomputes it through UpdateBehaviorUI.
                if(behaviorDXCollectionEditorContent!=null && behaviorCollectionEditor!=null)
                    this.behaviorDXCollectionEditorContent.canAddCore = behaviorCollectionEditor.AllowAddButton;
            }
            protected override void OnShown(EventArgs e) {
                base.OnShown(e);
                // Refreshes the add state and type lists once the base has shown the form.
                if(behaviorDXCollectionEditorContent != null) behaviorDXCollectionEditorContent.UpdateBehaviorUI();
            }

            protected override DXCollectionEditorContent CreateContentControl() {
                return behaviorDXCollectionEditorContent = new BehaviorDXCollectionEditorContent();
            } 
            public class BehaviorDXCollectionEditorContent : DXCollectionEditorContent {
                internal bool canAddCore = true;
                protected override void OnFirstLoad() {
                    base.OnFirstLoad();
                    // Registers the events tab and makes it visible, so events of items with
                    // events can be edited in the item grid.
                    PropertyGrid.PropertyTabs.AddTabType(typeof(BehaviorDXEventsTabEx));
                    PropertyGrid.ShowTabEvents(true);
                }
                public override bool CanAdd {
                    get { return canAddCore; }
                }
                protected override bool AllowAddButtonSimpleStyle() {
                    return false;
                }
                /// <summary>
                /// Tags of the list items that are BehaviorWrapper, in list order; tags [A, null,
                /// B] give [A, B]. Returns the shared EmptyList when there is no helper, no items
                /// or no wrapper tags.
                /// </summary>
                public List<BehaviorWrapper> InnerCollection { 
                    get {
                        if(InternalCollectionHelper == null) return EmptyList;
                        if(InternalCollectionHelper.Collection == null || !InternalCollectionHelper.Collection.Any())
                            return EmptyList;
                        if(!InternalCollectionHelper.Collection.Any(e => e.Tag is BehaviorWrapper))
                            return EmptyList;
                        return InternalCollectionHelper.Collection.Where(q => q.Tag is BehaviorWrapper).Select(e => e.Tag as BehaviorWrapper).ToList();
                    } 
                }
                protected override void OnAddButtonClicked() {
                    base.OnAddButtonClicked();
                    // Adding a behavior can use up the last free target for its type, so the
                    // offered types and the add button are recomputed.
                    UpdateBehaviorUI();
                }
                public void UpdateBehaviorUI() {
                    var parentForm = this.ParentForm as BehaviorDXCollectionEditorForm;
                    if(parentForm != null) {
                        // Keeps the previous flag when the form has no behavior editor.
                        canAddCore = parentForm.behaviorCollectionEditor != null ? parentForm.behaviorCollectionEditor.AllowAddButton : canAddCore;
                        InitMultiColumListViewImageList(parentForm.CreateNewItemTypes());
                        InitializeDropDownButton(parentForm.CreateNewItemTypes());
                        UpdateUIElementsState();
                    }
                }
                protected override void OnRemoveButtonClicked() {
                    base.OnRemoveButtonClicked();
                    // Removing a wrapper can free a target again, which may bring a type back into
                    // the drop-down.
                    UpdateBehaviorUI();
                }
            }
        }
        /// <summary>
        /// Builds properties for the chosen type and wraps them with a target: the owner in
        /// component mode, or the first free component in manager mode. Only manager-mode wrappers
        /// get canChoseComponent, so only they show a Target property. Types with events also get a
        /// new events-storage component that is added to a container and registered with the
        /// manager's designer.
        /// </summary>
        protected override object CreateCustomInstance(Type behaviorType) {
            BehaviorProperties properties = Behaviors.Behavior.CreateProperties(behaviorType);
            BehaviorPropertiesWithEvents propertiesWithEvents = properties as BehaviorPropertiesWithEvents;
            if(propertiesWithEvents != null) {
                // The storage has to exist before it can be sited in a container below.
                propertiesWithEvents.SetEventsStorage(propertiesWithEvents.CreateEventsStorage());
                // For the manager the first free component is taken as target; if none is left,
                // the storage is sited through the manager's container.
                IComponent target = IsManager ? GetManagerDefaultTarget(behaviorType) : behaviorOwner;
                (target ?? manager).Site.Container.Add(propertiesWithEvents.GetEventsStorage());
                // Registers the new storage as a component used by the manager's designer.
                var designer = DevExpress.Utils.Design.EditorContextHelper.GetDesigner(manager) as BehaviorManagerDesigner;
                designer.AddUsedComponentsDT(propertiesWithEvents.GetEventsStorage());
                return new BehaviorWrapperWithEvents(behaviorType, propertiesWithEvents, IsManager ? GetManagerDefaultTarget(behaviorType) : behaviorOwner, IsManager, manager, true, this);
            }
            return new BehaviorWrapper(behaviorType, properties, IsManager ? GetManagerDefaultTarget(behaviorType) : behaviorOwner, IsManager, manager, true, this);
        }
        /// <summary>
        /// First component that supports the type and is not yet targeted by a wrapper of that type
        /// in the open list. For example, if gridA and gridB both support it and gridA already has
        /// one, gridB is returned; it returns null with no manager or no free component.
        /// </summary>
        IComponent GetManagerDefaultTarget(Type behaviorType) {
            if(manager == null)
                return null;
            List<IComponent> list = BehaviorWrapperTargetTypeConverter.GetAvaliableComponentsForWrapper(behaviorType, manager, InnerEditList);
            if(list.Count > 0) return list.First();
            return null;
        }
        /// <summary>
        /// Wrappers in the open form; empty before the form or its content exists, so pending items
        /// are only counted while the form is up.
        /// </summary>
        internal List<BehaviorWrapper> InnerEditList {
            get {
                if(behaviorDXCollectionEditorForm == null) return EmptyList;
                if(behaviorDXCollectionEditorForm.behaviorDXCollectionEditorContent == null) return EmptyList;
                return behaviorDXCollectionEditorForm.behaviorDXCollectionEditorContent.InnerCollection;
            }
        }
        /// <summary>
        /// Manager mode lists every available type and keeps those with any free component.
        /// Component mode lists only the types for the owner's type and keeps those for which the
        /// owner itself is still free, so a type drops out once the owner has it in the list.
        /// </summary>
        protected override DXCollectionEditorBase.ItemTypeInfo[] CreateNewItemTypeInfos() {
            IEnumerable<Type> behaviorTypes = IsManager ? manager.GetAvailableBehaviorTypes() : manager.GetAvailableBehaviorTypes(behaviorOwner.GetType());
            List<DXCollectionEditorBase.ItemTypeInfo> infos = new List<DXCollectionEditorBase.ItemTypeInfo>();
            foreach(Type behaviorType in behaviorTypes) {
                bool canAdd = true;
                if(IsManager) {
                    canAdd = BehaviorWrapperTargetTypeConverter.GetAvaliableComponentsForWrapper(behaviorType, manager, InnerEditList).Count > 0;
                } else {
                    canAdd = BehaviorWrapperTargetTypeConverter.GetAvaliableComponentsForWrapper(behaviorType, manager, InnerEditList).Contains(behaviorOwner);
                }
                if(canAdd) {
                    string displayName = GetDisplayName(behaviorType);
                    infos.Add(new DXCollectionEditorBase.ItemTypeInfo() { Type = behaviorType, Image = null, DisplayName = displayName });
                }
            }
            // Null rather than an empty array, which AllowAddButton tests for.
            if(infos.Count == 0) return null;
            return infos.ToArray();
        }
        /// <summary>
        /// Null when the type has no DisplayNameAttribute; GetDisplayText then falls back to the
        /// type name.
        /// </summary>
        static string GetDisplayName(Type item) {
            string displayName = null;
            var attribute = item.GetCustomAttribute(typeof(DisplayNameAttribute)) as DisplayNameAttribute;
            if(attribute != null) {
                displayName = attribute.DisplayName;
            }
            return displayName;
        }
        /// <summary>
        /// Rebuilds the whole type list on each read.
        /// </summary>
        public bool AllowAddButton { get { return CreateNewItemTypeInfos() != null; } }
        protected override string GetDisplayText(object value) {
            BehaviorWrapper wrapper = value as BehaviorWrapper;
            if(wrapper != null) {
                var displayName = GetDisplayName(wrapper.behaviorType);
                string text = string.IsNullOrEmpty(displayName) ? wrapper.behaviorType.Name : displayName;
                // In manager mode the target's site name is appended, e.g. a type whose display
                // name is "Foo" on a component sited as "grid1" shows "Foo - grid1".
                if(IsManager && wrapper.Target != null && wrapper.Target.Site != null)
                    text += " - " + wrapper.Target.Site.Name;
                return text;
            }
            return base.GetDisplayText(value);
        }
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            // Both fields are set before base.EditValue, which runs the form and the conversion
            // methods that read them; the search stops at the first manager.
            behaviorOwner = context.Instance as IComponent;
            foreach(IComponent component in context.Container.Components) {
                BehaviorManager manager = component as BehaviorManager;
                if(manager != null) {
                    this.manager = manager;
                    break;
                }
            }
            return base.EditValue(context, provider, value);
        }
        public override object SetEditValueFromCollectionForm(object editValue) {
            // Manager mode hands the wrapper list back as it is, with no conversion to Behavior.
            if(IsManager) return editValue;
            List<Behaviors.Behavior> _behaviors = new List<Behaviors.Behavior>();
            List<BehaviorWrapper> wrappers = editValue as List<BehaviorWrapper>;
            foreach(BehaviorWrapper wrapper in wrappers) {
                // Each wrapper becomes a Behavior through the helper, keeping the list order in
                // the resulting array.
                Behaviors.Behavior behavior = BehaviorManagerDesignTimeHelper.Convert(wrapper, manager);
                _behaviors.Add(behavior);
            }
            return base.SetEditValueFromCollectionForm(_behaviors.ToArray());
        }
        /// <summary>
        /// Each behavior gets fresh properties copied from it with Assign, so edits touch the copy
        /// until the form is accepted. The target is the owner in component mode, or the component
        /// the manager has attached the behavior to. Event wrappers are created with
        /// createInCollectionEditor true and plain ones with false.
        /// </summary>
        public override object SetEditValueToCollectionForm(object editValue) {
            List<BehaviorWrapper> wrappers = new List<BehaviorWrapper>();
            System.Collections.IEnumerable enumerable = editValue as System.Collections.IEnumerable;
            var designer = DevExpress.Utils.Design.EditorContextHelper.GetDesigner(manager) as BehaviorManagerDesigner;
            foreach(var item in enumerable) {
                Behaviors.Behavior behavior = item as Behaviors.Behavior;
                BehaviorProperties properties = Behaviors.Behavior.CreateProperties(behavior.GetType());
                properties.Assign(behavior);
                IBehaviorPropertiesWithEvents propertiesWithEvents = properties as IBehaviorPropertiesWithEvents;
                if(propertiesWithEvents != null) {
                    // Only unsited storages are added, so reopening the editor does not add the
                    // same storage to a container again.
                    if(propertiesWithEvents.GetEventsStorage().Site == null) {
                        designer.Component.Site.Container.Add(propertiesWithEvents.GetEventsStorage());
                        designer.AddUsedComponentsDT(propertiesWithEvents.GetEventsStorage());
                    }
                    wrappers.Add(new BehaviorWrapperWithEvents(behavior.GetType(), propertiesWithEvents as BehaviorPropertiesWithEvents, IsManager ? manager.GetAttachedComponent(behavior) : behaviorOwner, IsManager, manager, true, this));
                } else {
                    wrappers.Add(new BehaviorWrapper(behavior.GetType(), properties, IsManager ? manager.GetAttachedComponent(behavior) : behaviorOwner, IsManager, manager, false, this));
                }
            }
            return wrappers;
        }
    }
    /// <summary>
    /// Events tab that swaps the grid item's value for the events storage, so the base lists the
    /// storage's events instead of the wrapper's.
    /// </summary>
    public class BehaviorDXEventsTabEx : DevExpress.XtraEditors.Designer.Utils.DXEventsTabEx, IDisposable {
        static System.Reflection.FieldInfo getObjValue;
        static System.Reflection.FieldInfo getObjValueClassName;
        public BehaviorDXEventsTabEx(IServiceProvider provider) : base(provider) { }
        public override System.ComponentModel.PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object component, Attribute[] attributes) {
            GridItem gridItem = context as GridItem;
            if(gridItem != null) {
                // The private GridItem fields are looked up once and cached statically from the
                // first GridItem type seen.
                if(getObjValue == null) {
                    Type gridItemType = gridItem.GetType();
                    getObjValue = Utils.Helpers.NativeField.Ensure(gridItemType, "objValue");
                    getObjValueClassName = Utils.Helpers.NativeField.Ensure(gridItemType, "objValueClassName");
                }
                BehaviorWrapperWithEvents item = getObjValue.GetValue(gridItem) as BehaviorWrapperWithEvents;
                if(item != null) {
                    // The grid item is changed before the base call, so the base builds
                    // descriptors from the storage and its class name.
                    getObjValue.SetValue(gridItem, item.Properties.GetEventsStorage());
                    getObjValueClassName.SetValue(gridItem, TypeDescriptor.GetClassName(item.Properties.GetEventsStorage()));
                }
            }
            return base.GetProperties(context, component, attributes);
        }
    }
}
