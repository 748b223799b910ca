using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design.Internal;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The collection editor of the DevExpress designers. EditValue hands the edited value to the
	/// form as SetEditValueToCollectionForm makes it (an array or a list of items), the form lets
	/// the user add items (of the types CreateNewItemTypeInfos offers), remove, reorder and edit
	/// them in a property grid, and on OK the edited items go back through
	/// SetEditValueFromCollectionForm, in a collection of the same kind as the form was given.
	/// With AllowLiveUpdates every change is applied to the edited value at once; Cancel then puts
	/// the original items back. Components created for items are created by the designer host and
	/// destroyed again when the edit is cancelled or they are removed.
	/// </summary>
	public class DXCollectionEditorBase : CollectionEditor {
		ITypeDescriptorContext context;
		IServiceProvider provider;
		object editValue;
		object formValue;
		object[] originalItems;
		readonly List<object> createdInstances = new List<object>();
		readonly List<object> removedInstances = new List<object>();

		public DXCollectionEditorBase(Type type) : base(type) { }

		#region Nested types
		/// <summary>
		/// A type offered by the Add button: the type, the text and image of its menu item.
		/// </summary>
		public class ItemTypeInfo {
			public ItemTypeInfo() { UseDefaultDisplayNameBehavior = true; }
			public Type Type { get; set; }
			public string DisplayName { get; set; }
			public Image Image { get; set; }
			/// <summary>
			/// When set, a missing display name is made from the type's name.
			/// </summary>
			public bool UseDefaultDisplayNameBehavior { get; set; }
			public string GetDisplayName() {
				if(!string.IsNullOrEmpty(DisplayName) || !UseDefaultDisplayNameBehavior) return DisplayName ?? string.Empty;
				return Type == null ? string.Empty : Type.Name;
			}
			public override string ToString() { return GetDisplayName(); }
		}
		/// <summary>
		/// How the form shows the items: numbered or not, and the control that previews the
		/// selected item.
		/// </summary>
		public class UISettings {
			public bool ShowItemIndexes { get; set; }
			public IDXCollectionEditorPreviewControl PreviewControl { get; set; }
		}
		/// <summary>
		/// The dialog of the editor: the content control (list, buttons, property grid) over OK
		/// and Cancel.
		/// </summary>
		public class DXCollectionEditorBaseForm : DesignTimeEditorForm {
			readonly DXCollectionEditorBase collectionEditor;
			DXCollectionEditorContent content;
			SimpleButton okButton;
			public DXCollectionEditorBaseForm(DXCollectionEditorBase collectionEditor) {
				this.collectionEditor = collectionEditor;
				Text = collectionEditor == null || collectionEditor.CollectionItemType == null ? "Collection Editor" : collectionEditor.CollectionItemType.Name + " Collection Editor";
				Size = new Size(720, 520);
				MinimumSize = new Size(480, 360);
				okButton = AddOkButton();
				content = CreateContentControl();
				content.Dock = DockStyle.Fill;
				pnlFrame.Controls.Add(content);
			}
			protected override void OnLoad(EventArgs e) {
				base.OnLoad(e);
				closeButton.Visible = ShowCancelButton;
				content.Initialize(collectionEditor, this);
			}
			public DXCollectionEditorContent ContentControl { get { return content; } }
			public SimpleButton OkButton { get { return okButton; } }
			protected virtual DXCollectionEditorContent CreateContentControl() { return new DXCollectionEditorContent(); }
			protected virtual bool ShowCancelButton { get { return true; } }
			internal bool CancelButtonShown { get { return ShowCancelButton; } }
			/// <summary>
			/// The types the Add button offers now (null or empty: nothing can be added).
			/// </summary>
			public ItemTypeInfo[] CreateNewItemTypes() {
				return collectionEditor == null ? null : collectionEditor.GetNewItemTypeInfos();
			}
		}
		#endregion

		#region Edit
		protected new ITypeDescriptorContext Context { get { return context; } }
		protected IServiceProvider ServiceProvider { get { return provider; } }
		/// <summary>
		/// The edited collection itself (not the form's copy of its items).
		/// </summary>
		protected IList CollectionCore { get { return editValue as IList; } }
		protected new object GetService(Type serviceType) {
			return provider?.GetService(serviceType) ?? context?.GetService(serviceType);
		}
		IDesignerHost Host { get { return GetService(typeof(IDesignerHost)) as IDesignerHost; } }

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			if(provider == null) return value;
			IWindowsFormsEditorService editorService = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			if(editorService == null) return value;
			ITypeDescriptorContext oldContext = this.context;
			IServiceProvider oldProvider = this.provider;
			this.context = context;
			this.provider = provider;
			this.editValue = value;
			createdInstances.Clear();
			removedInstances.Clear();
			DesignerTransaction transaction = null;
			try {
				if(SupportsTransactions && Host != null)
					transaction = Host.CreateTransaction("Edit " + (context?.PropertyDescriptor?.Name ?? "collection"));
				formValue = SetEditValueToCollectionForm(value);
				originalItems = ToArray(formValue);
				using(DXCollectionEditorBaseForm form = CreateCollectionForm()) {
					DialogResult result = editorService.ShowDialog(form);
					if(result == DialogResult.OK || (AllowLiveUpdates && !form.CancelButtonShown)) {
						value = Commit(form.ContentControl.Items);
						foreach(object removed in removedInstances)
							if(!createdInstances.Contains(removed)) DestroyInstance(removed);
						transaction?.Commit();
					} else {
						if(AllowLiveUpdates) value = Commit(originalItems);
						foreach(object created in createdInstances)
							DestroyInstance(created);
						transaction?.Cancel();
					}
				}
			} finally {
				if(transaction != null && !transaction.Committed && !transaction.Canceled) transaction.Cancel();
				this.context = oldContext;
				this.provider = oldProvider;
				formValue = null;
				originalItems = null;
			}
			return value;
		}
		/// <summary>
		/// Gives the items back to the edited value, between the change notifications of the
		/// context.
		/// </summary>
		object Commit(IList<object> items) {
			object collection = MakeFormValue(items);
			context?.OnComponentChanging();
			object result = SetEditValueFromCollectionForm(collection);
			context?.OnComponentChanged();
			return result;
		}
		/// <summary>
		/// A collection of the kind the form was given: the same list filled again, an array of the
		/// same element type, or an object array.
		/// </summary>
		object MakeFormValue(IList<object> items) {
			IList list = formValue as IList;
			if(list != null && !list.IsFixedSize && !list.IsReadOnly) {
				list.Clear();
				foreach(object item in items) list.Add(item);
				return list;
			}
			Type elementType = formValue is Array ? formValue.GetType().GetElementType() : typeof(object);
			Array result = Array.CreateInstance(elementType, items.Count);
			for(int i = 0; i < items.Count; i++) result.SetValue(items[i], i);
			return result;
		}
		static object[] ToArray(object value) {
			IEnumerable enumerable = value as IEnumerable;
			if(enumerable == null || value is string) return new object[0];
			List<object> result = new List<object>();
			foreach(object item in enumerable) result.Add(item);
			return result.ToArray();
		}
		/// <summary>
		/// The items the form starts with.
		/// </summary>
		internal object[] GetFormItems() { return originalItems ?? new object[0]; }
		/// <summary>
		/// Applies the form's items to the edited value at once (live updates).
		/// </summary>
		internal void ApplyLiveChanges(IList<object> items) {
			if(AllowLiveUpdates) Commit(items);
		}
		#endregion

		#region Overridables
		public virtual object SetEditValueToCollectionForm(object editValue) { return GetItems(editValue); }
		public virtual object SetEditValueFromCollectionForm(object editValue) {
			object[] items = editValue as object[] ?? ToArray(editValue);
			return SetItems(this.editValue, items);
		}
		protected override object[] GetItems(object editValue) {
			return ToArray(editValue as ICollection);
		}
		/// <summary>
		/// A list gets the items in place; an array (fixed in size) is replaced by a new array of
		/// the same element type.
		/// </summary>
		protected override object SetItems(object editValue, object[] value) {
			if(value == null) return editValue;
			Array array = editValue as Array;
			if(array != null || (editValue == null && CollectionType.IsArray)) {
				Array result = Array.CreateInstance(array != null ? array.GetType().GetElementType() : CollectionType.GetElementType(), value.Length);
				Array.Copy(value, result, value.Length);
				return result;
			}
			IList list = editValue as IList;
			if(list != null) {
				list.Clear();
				foreach(object item in value) list.Add(item);
			}
			return editValue;
		}
		protected override IList GetObjectsFromInstance(object instance) {
			IList result = instance as IList;
			if(result != null && !(instance is Array && ((Array)instance).Rank != 1)) return result;
			return instance == null ? new ArrayList() : new ArrayList { instance };
		}
		protected virtual ItemTypeInfo[] CreateNewItemTypeInfos() {
			Type[] types = NewItemTypes;
			if(types == null) return null;
			List<ItemTypeInfo> result = new List<ItemTypeInfo>();
			foreach(Type type in types)
				if(type != null) result.Add(new ItemTypeInfo() { Type = type });
			return result.ToArray();
		}
		internal ItemTypeInfo[] GetNewItemTypeInfos() { return CreateNewItemTypeInfos(); }
		protected virtual UISettings GetCollectionEditorUISettings() { return new UISettings(); }
		internal UISettings GetUISettings() { return GetCollectionEditorUISettings() ?? new UISettings(); }
		protected new virtual DXCollectionEditorBaseForm CreateCollectionForm() { return new DXCollectionEditorBaseForm(this); }
		protected virtual bool AllowLiveUpdates { get { return false; } }
		protected virtual bool SupportsTransactions { get { return true; } }
		/// <summary>
		/// An item made by the editor itself; null lets the host or the type's constructor make it.
		/// </summary>
		protected virtual object CreateCustomInstance(Type itemType) { return null; }
		/// <summary>
		/// Makes a new item: the custom instance, else a component through the designer host, else
		/// an instance of the type.
		/// </summary>
		protected override object CreateInstance(Type itemType) {
			object result = CreateCustomInstance(itemType);
			if(result != null) return result;
			IDesignerHost host = Host;
			if(host != null && typeof(IComponent).IsAssignableFrom(itemType))
				return host.CreateComponent(itemType);
			return TypeDescriptor.CreateInstance(provider, itemType, null, null);
		}
		/// <summary>
		/// What the Add button gave for a type: nothing (null), one item or several (a list).
		/// </summary>
		internal IList<object> CreateItems(Type itemType) {
			object created = CreateInstance(itemType);
			List<object> result = new List<object>();
			if(created == null) return result;
			if(created is IEnumerable && !(created is string) && !(created is IComponent))
				foreach(object item in (IEnumerable)created) result.Add(item);
			else
				result.Add(created);
			createdInstances.AddRange(result);
			return result;
		}
		internal void OnItemRemoved(object item) { removedInstances.Add(item); }
		protected override void DestroyInstance(object instance) {
			IComponent component = instance as IComponent;
			IDesignerHost host = Host;
			if(component != null && host != null && component.Site != null && component.Site.Container == host.Container)
				host.DestroyComponent(component);
			else
				(instance as IDisposable)?.Dispose();
		}
		protected override string GetDisplayText(object value) {
			if(value == null) return string.Empty;
			PropertyDescriptor name = TypeDescriptor.GetProperties(value)["Name"];
			if(name != null && name.PropertyType == typeof(string)) {
				string text = name.GetValue(value) as string;
				if(!string.IsNullOrEmpty(text)) return text;
			}
			string result = value.ToString();
			return string.IsNullOrEmpty(result) ? value.GetType().Name : result;
		}
		internal string GetItemDisplayText(object value) { return GetDisplayText(value); }
		internal bool AllowMultipleSelection { get { return CanSelectMultipleInstances(); } }
		internal bool AllowRemove(object item) { return CanRemoveInstance(item); }
		/// <summary>
		/// Called when an item moved before another in the form; with live updates the edited
		/// collection follows.
		/// </summary>
		protected virtual void ApplyReorderAction(CollectionChangedEventArgs e) { }
		internal void OnReordered(CollectionChangedEventArgs e) {
			if(AllowLiveUpdates) ApplyReorderAction(e);
		}
		/// <summary>
		/// Called when a property of an item changed in the property grid.
		/// </summary>
		protected virtual void OnCollectionItemChanged(PropertyItemChangedEventArgs e) { }
		internal void RaiseCollectionItemChanged(PropertyItemChangedEventArgs e) { OnCollectionItemChanged(e); }
		#endregion
	}
}
