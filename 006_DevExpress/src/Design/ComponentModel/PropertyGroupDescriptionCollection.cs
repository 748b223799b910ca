/*
 * Keeps an ordered list of WPF PropertyGroupDescription objects and raises
 * INotifyCollectionChanged events for changes. Inserts, removes, replacements and clears go
 * through the Collection<T> overrides, which apply the base change first and then raise the event.
 * Add(string) and Remove(string) work on Items directly and raise their own events. A static
 * helper class formats PropertySortDescription values as text such as "Name ASC,Age DESC".
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Text;
using System.Windows.Data;
namespace DevExpress.Design.ComponentModel {
	public class PropertyGroupDescriptionCollection : Collection<PropertyGroupDescription>, INotifyCollectionChanged {
		/// <summary>
		/// Private delegate backing the explicitly implemented event; it is null while no handler
		/// is attached.
		/// </summary>
		NotifyCollectionChangedEventHandler CollectionChanged;
		protected override void ClearItems() {
			base.ClearItems();
			OnCollectionChanged(NotifyCollectionChangedAction.Reset);
		}
		protected override void InsertItem(int index, PropertyGroupDescription item) {
			base.InsertItem(index, item);
			OnCollectionChanged(NotifyCollectionChangedAction.Add, item, index);
		}
		protected override void RemoveItem(int index) {
			// The item is read before base.RemoveItem so the event can still carry it.
			PropertyGroupDescription removedItem = this[index];
			base.RemoveItem(index);
			OnCollectionChanged(NotifyCollectionChangedAction.Remove, removedItem, index);
		}
		protected override void SetItem(int index, PropertyGroupDescription item) {
			PropertyGroupDescription replacedItem = this[index];
			base.SetItem(index, item);
			// A replacement is reported as a Remove of the old item followed by an Add of the new
			// one at the same index, not as a single Replace.
			OnCollectionChanged(NotifyCollectionChangedAction.Remove, replacedItem, index);
			OnCollectionChanged(NotifyCollectionChangedAction.Add, item, index);
		}
		void OnCollectionChanged(NotifyCollectionChangedAction action) {
			if(CollectionChanged != null) {
				CollectionChanged(this, new NotifyCollectionChangedEventArgs(action));
			}
		}
		void OnCollectionChanged(NotifyCollectionChangedAction action, object item, int index) {
			if(CollectionChanged != null) {
				CollectionChanged(this, new NotifyCollectionChangedEventArgs(action, item, index));
			}
		}
		#region INotifyCollectionChanged implement
		event NotifyCollectionChangedEventHandler INotifyCollectionChanged.CollectionChanged {
			add { CollectionChanged += value; } 
			remove { CollectionChanged -= value; } 
		}
		#endregion
		#region Default
		public bool Contains(string propertyName) {
			return Find(propertyName) != null;
		}
		public void Add(string propertyName) {
			PropertyGroupDescription description = new PropertyGroupDescription(propertyName);
			// The index is taken before adding, so it is the new item's position. Adding to Items
			// bypasses InsertItem, so the event is raised here. Duplicate names are not checked.
			int index = Items.Count;
			Items.Add(description);
			OnCollectionChanged(NotifyCollectionChangedAction.Add, description, index);
		}
		public void Remove(string propertyName) {
			// Only the first description with this name is removed; an unknown name changes
			// nothing and raises no event.
			PropertyGroupDescription description = Find(propertyName);
			if(description != null) {
				int index = Items.IndexOf(description);
				if(Items.Remove(description)) {
					OnCollectionChanged(NotifyCollectionChangedAction.Remove, description, index);
				}
			}
		}
		protected PropertyGroupDescription Find(string propertyName) {
			// Linear scan with case-sensitive string equality, returning the first match or null.
			foreach(PropertyGroupDescription item in Items) {
				if(item.PropertyName == propertyName)
					return item;
			}
			return null;
		}
		#endregion
	}
	internal static class SortStringExtension {
		public static string ToSortString(this PropertySortDescription description) {
			return description.PropertyName + " " + description.Direction.ToSortString();
		}
		public static string ToDisplayName(this PropertySortDescription description) {
			// For example, Name descending gives "Name (DESC)".
			return description.PropertyName + " (" + description.Direction.ToSortString() + ")";
		}
		public static string ToSortString(this ListSortDirection direction) {
			return direction == ListSortDirection.Ascending ? "ASC" : "DESC";
		}
		public static string ToSortString(this IEnumerable<PropertySortDescription> sortDescriptions) {
			StringBuilder builder = new StringBuilder();
			foreach(PropertySortDescription description in sortDescriptions) {
				// Commas go only between entries, so an empty sequence yields an empty string.
				if(builder.Length > 0)
					builder.Append(",");
				builder.Append(description.ToSortString());
			}
			return builder.ToString();
		}
	}
}
