/*
 * Wraps a property grid tab so its properties pass through a text filter, and saves and restores
 * which grid rows are expanded. ExtenderPropertiesTab takes its properties, bitmap and name from
 * the wrapped tab, then filters the properties through ExtenderFilterObject using the extender's
 * Filter string. GridHelper gets the grid's internal view and entry list by reflection and keys
 * each entry by its label path. The state dictionary maps a path to 1 when a save found the row
 * expanded, or 2 when the auto-expand pass opened it. SaveExpandedState first drops paths whose
 * rows are now collapsed and then adds newly expanded ones, and RestoreExpandedState applies the
 * stored values back.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms.PropertyGridInternal;
using System.Linq;
using System.Text;
using DevExpress.Utils.Helpers;
namespace DevExpress.Design.Internal {
    public class ExtenderPropertiesTab : PropertiesTab, IDisposable {
        private PropertyGridExtender extender;
        internal PropertyTab wrappedTab;
        public ExtenderPropertiesTab(PropertyGridExtender extender, PropertyTab wrappedTab) {
            this.wrappedTab = wrappedTab;
            this.extender = extender;
        }
        /// <summary>
        /// Clearing both references makes a later GetProperties call fall back to the base tab and
        /// return unfiltered properties.
        /// </summary>
        protected override void Dispose(bool disposing) {
            wrappedTab = null;
            extender = null;
            base.Dispose(disposing);
        }
        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object component, Attribute[] attributes) {
            if(wrappedTab == null) return base.GetProperties(context, component, attributes);
            PropertyDescriptorCollection properties = wrappedTab.GetProperties(context, component, attributes);
            if(extender == null || properties == null) return properties;
            ExtenderFilterObject extenderObject = new ExtenderFilterObject(component, extender.Filter, true);
            // The context is read as a GridItem, so a context that is not a grid item counts as no
            // matching parent.
            extenderObject.ParentMatchedFilter = CheckAnyParentMatchedFilter(context as GridItem, extender.Filter);
            return extenderObject.FilterProperties(properties, attributes, 0);
        }
        bool CheckAnyParentMatchedFilter(GridItem gridItem, string filter) {
            // A top-level item with no parent never counts as matched.
            if(gridItem == null || gridItem.Parent == null) return false;
            // The walk starts with the item itself and climbs through its parents. It stops with
            // false at the first item that has no property descriptor.
            for(int i = 0; gridItem != null || i > 20; gridItem = gridItem.Parent, i++) {
                if(gridItem.PropertyDescriptor == null) return false;
                if(ExtenderFilterObject.MatchFilter(gridItem.PropertyDescriptor, filter))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// With no wrapped tab, a blank 16x16 bitmap is returned.
        /// </summary>
        public override Bitmap Bitmap { get { return wrappedTab != null ? wrappedTab.Bitmap : new Bitmap(16, 16); } }
        public override string TabName { get { return wrappedTab != null ? wrappedTab.TabName : base.TabName; } }
    }
    public static class VsFontHelper {
        static Font CreateFont() {
            // Any exception from building the font is swallowed, and the system default font is
            // returned instead.
            try {
                return new Font("Segoe UI", SystemFonts.DefaultFont.Size);
            }
            catch { }
            return SystemFonts.DefaultFont;
        }
        /// <summary>
        /// The font is built once, when the type is first initialized, and the same instance is
        /// shared after that.
        /// </summary>
        public static readonly Font DefaultFont = CreateFont();
    }
    public static class GridHelper {
        public static object GetGridView(this PropertyGrid grid) {
            // Returns null when the grid has no field named gridView.
            var gridViewField = NativeField<PropertyGrid>.Try("gridView");
            if(gridViewField == null) return null;
            return gridViewField.GetValue(grid);
        }
        public static List<GridItem> GetAllGridEntries(this PropertyGrid grid) {
            var entriesCollection = grid.GetAllGridEntriesCore();
            if(entriesCollection == null) return null;
            var list = new List<GridItem>();
            GetAllItems(list, entriesCollection);
            return list;
        }
        public static GridItemCollection GetAllGridEntriesCore(this PropertyGrid grid) {
            var view = grid.GetGridView();
            if(view == null) return null;
            // Looks for a non-public, parameterless instance method on the view. If there is none,
            // or its result is not a GridItemCollection, the result is null.
            var method = view.GetType().GetMethod("GetAllGridEntries", BindingFlags.NonPublic | BindingFlags.Instance, null, Type.EmptyTypes, null);
            if(method != null) {
                return method.Invoke(view, null) as GridItemCollection;
            }
            return null;
        }
        public static Dictionary<string, int> 
            SaveExpandedState(this PropertyGrid grid, Dictionary<string, int> currentState) {
            var list = grid.GetAllGridEntries();
            if(list == null) return currentState;
            // The caller's dictionary is changed in place, not copied. A path already present
            // keeps its value, so an auto-expanded row stored as 2 stays 2 while it remains
            // expanded.
            var result = currentState;
            if(result == null) {
                result = new Dictionary<string, int>();
            } else ValidateState(list, result);
            foreach(var item in list) {
                if(!item.Expanded) continue;
                var tag = GetTag(item);
                if(!result.ContainsKey(tag))
                    result[tag] = 1;
            }
            return result;
        }
        static void GetAllItems(List<GridItem> list, GridItemCollection entries, int level = 0) {
            // Levels 0 to 5 are collected, so entries nested more than six levels deep are not
            // saved or restored.
            if(level > 5) return;
            foreach(GridItem item in entries) {
                list.Add(item);
                var children = item.GetChildren();
                if(children != null && children.Count > 0)
                    GetAllItems(list, children, level + 1);
            }
        }
        /// <summary>
        /// If reading GridItems throws, the entry is treated as having no children.
        /// </summary>
        static GridItemCollection GetChildren(this GridItem entry){
            try {
                return entry.GridItems;
            }
            catch { }
            return null;
        }
        static void ValidateState(List<GridItem> entries, Dictionary<string, int> state) {
            if(state == null || state.Count == 0)
                return;
            foreach(var item in entries) {
                var tag = GetTag(item);
                if(state.ContainsKey(tag) && !item.Expanded)
                    state.Remove(tag);
            }
        }
        public static void RestoreExpandedState(this PropertyGrid grid, Dictionary<string, int> state) {
            try {
                var allEntries = grid.GetAllGridEntries();
                if(allEntries == null) return;
                RestoreExpandedStateCore(allEntries, state);
                // Auto-expand runs only when the view's own entry collection has fewer than 10
                // items. That collection is fetched a second time here.
                if(grid.GetAllGridEntriesCore().Count < 10)
                    CheckAutoExpandItems(allEntries, state);
            }
            catch { }
        }
        static void RestoreExpandedStateCore(List<GridItem> entries, Dictionary<string, int> state) {
            // An empty state returns at once. A null state does nothing, because of the break at
            // the first item.
            if(state != null && state.Count == 0) return;
            foreach(var item in entries) {
                if(state == null) break;
                int value;
                var tag = GetTag(item);
                if(!state.TryGetValue(tag, out value))
                    continue;
                // A value of 1 expands the row and 2 collapses it. Other values are ignored. A row
                // stored as 2 is collapsed here, and in a small grid the auto-expand pass may then
                // reopen it.
                if(value == 1)
                    item.Expanded = true;
                if(value == 2)
                    item.Expanded = false;
            }
        }
        static void CheckAutoExpandItems(List<GridItem> entries, Dictionary<string, int> state) {
            // Only expandable, collapsed rows with a property descriptor qualify. The query is
            // lazy, so it is evaluated again on each use below.
            var canExpandItems = entries.Where(q => q.Expandable && !q.Expanded && q.PropertyDescriptor != null);
            if(canExpandItems.Count() == 0) return;
            // First the row labelled exactly "Properties" is opened, then every row whose label
            // starts with "Option".
            CheckAutoExpandItem(canExpandItems.FirstOrDefault(q => q.Label == "Properties"), state);
            foreach(GridItem item in canExpandItems.Where(q => q.Label.StartsWith("Option")))
                CheckAutoExpandItem(item, state);
        }
        static void CheckAutoExpandItem(GridItem item, Dictionary<string, int> state) {
            if(item == null) return;
            item.Expanded = true;
            if(state != null)
                state[GetTag(item)] = 2;
        }
        static string GetTag(GridItem entry){
            // A nested key runs from the entry up to the root, with each label followed by '/'.
            // For example, Width under Size under Layout gives "Width/Size/Layout/".
            if(entry.Parent == null) return entry.Label;
            var sb = new StringBuilder();
            while(entry != null){
                sb.Append(entry.Label);
                sb.Append('/');
                entry = entry.Parent;
            }
            return sb.ToString();
        }
    }
    /// <summary>
    /// Passes false as the third argument, where the tab passes true.
    /// </summary>
    sealed class ExtenderFilterComponent : ExtenderFilterObject, IComponent {
        public ExtenderFilterComponent(IComponent sourceObject, string filter)
            : base(sourceObject, filter, false) {
        }
        /// <summary>
        /// Disposing the wrapper disposes the wrapped source component.
        /// </summary>
        void IDisposable.Dispose() {
            this.SourceComponent.Dispose();
        }
        IComponent SourceComponent { get { return this.SourceObject as IComponent; } }
        /// <summary>
        /// Reading or writing Site, and subscribing to Disposed, go straight to the wrapped
        /// component, so the wrapper keeps no site or handlers of its own.
        /// </summary>
        ISite IComponent.Site { 
            get { return SourceComponent.Site; } 
            set { SourceComponent.Site = value; }
        }
        event EventHandler IComponent.Disposed {
            add { this.SourceComponent.Disposed += value; }
            remove { this.SourceComponent.Disposed -= value; }
        }
    }
}
