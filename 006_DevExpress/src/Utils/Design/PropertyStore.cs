using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using Microsoft.Win32;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Settings a designer window keeps between sessions, under a key of the current user's
	/// registry. Values are collected with AddProperty and written in one pass by Store; Restore
	/// reads the key back and RestoreProperty answers from what was read (or the default given).
	/// Values are kept as invariant strings through each type's TypeConverter.
	/// </summary>
	public class PropertyStore {
		readonly string registryPath;
		readonly Dictionary<string, string> properties = new Dictionary<string, string>();
		public PropertyStore(string registryPath) {
			this.registryPath = registryPath ?? string.Empty;
		}
		/// <summary>
		/// A store nested in another one: its key is a subkey of the parent's.
		/// </summary>
		public PropertyStore(PropertyStore parent, string name)
			: this(parent == null ? name : CombinePath(parent.RegistryPath, name)) {
		}
		static string CombinePath(string path, string name) {
			if(string.IsNullOrEmpty(path)) return name ?? string.Empty;
			if(string.IsNullOrEmpty(name)) return path;
			return path.TrimEnd('\\') + "\\" + name;
		}
		public string RegistryPath { get { return registryPath; } }

		#region Add
		public void AddProperty(string name, object value) {
			if(string.IsNullOrEmpty(name)) return;
			if(value == null) {
				properties.Remove(name);
				return;
			}
			properties[name] = ConvertToString(value);
		}
		/// <summary>
		/// The form's normal bounds and window state (a minimized form is kept as normal).
		/// </summary>
		public void AddForm(Form form) {
			if(form == null) return;
			string prefix = FormPrefix(form);
			Rectangle bounds = form.WindowState == FormWindowState.Normal ? form.Bounds : form.RestoreBounds;
			AddProperty(prefix + "Bounds", bounds);
			AddProperty(prefix + "WindowState", form.WindowState == FormWindowState.Minimized ? FormWindowState.Normal : form.WindowState);
		}
		static string FormPrefix(Form form) { return (string.IsNullOrEmpty(form.Name) ? form.GetType().Name : form.Name) + "."; }
		#endregion

		#region Restore
		public object RestoreProperty(string name, Type type, object defaultValue) {
			string text;
			if(name == null || type == null || !properties.TryGetValue(name, out text)) return defaultValue;
			try {
				return ConvertFromString(text, type);
			} catch(Exception e) when(e is NotSupportedException || e is FormatException || e is ArgumentException) {
				return defaultValue;
			}
		}
		public T RestoreProperty<T>(string name, T defaultValue) {
			return (T)RestoreProperty(name, typeof(T), defaultValue);
		}
		public bool RestoreBoolProperty(string name, bool defaultValue) { return RestoreProperty<bool>(name, defaultValue); }
		/// <summary>
		/// Puts the form back where it was, when what was stored still lies on a screen.
		/// </summary>
		public void RestoreForm(Form form) {
			if(form == null) return;
			string prefix = FormPrefix(form);
			Rectangle bounds = RestoreProperty<Rectangle>(prefix + "Bounds", Rectangle.Empty);
			if(bounds.Width > 0 && bounds.Height > 0 && IsVisibleOnScreen(bounds)) {
				form.StartPosition = FormStartPosition.Manual;
				form.Bounds = bounds;
			}
			FormWindowState state = RestoreProperty<FormWindowState>(prefix + "WindowState", form.WindowState);
			if(state == FormWindowState.Maximized)
				form.WindowState = state;
		}
		static bool IsVisibleOnScreen(Rectangle bounds) {
			foreach(Screen screen in Screen.AllScreens)
				if(screen.WorkingArea.IntersectsWith(bounds)) return true;
			return false;
		}
		#endregion

		#region Registry
		/// <summary>
		/// Reads what the key holds; the values added since are replaced by the stored ones.
		/// </summary>
		public virtual void Restore() {
			if(string.IsNullOrEmpty(registryPath)) return;
			try {
				using(RegistryKey key = Registry.CurrentUser.OpenSubKey(registryPath)) {
					if(key == null) return;
					foreach(string name in key.GetValueNames()) {
						object value = key.GetValue(name);
						if(value != null)
							properties[name] = value.ToString();
					}
				}
			} catch(Exception e) when(e is System.Security.SecurityException || e is UnauthorizedAccessException || e is System.IO.IOException) {
			}
		}
		/// <summary>
		/// Writes every value collected to the key (made when missing).
		/// </summary>
		public virtual void Store() {
			if(string.IsNullOrEmpty(registryPath)) return;
			try {
				using(RegistryKey key = Registry.CurrentUser.CreateSubKey(registryPath)) {
					if(key == null) return;
					foreach(KeyValuePair<string, string> pair in properties)
						key.SetValue(pair.Key, pair.Value);
				}
			} catch(Exception e) when(e is System.Security.SecurityException || e is UnauthorizedAccessException || e is System.IO.IOException) {
			}
		}
		#endregion

		protected static string ConvertToString(object value) {
			if(value is string) return (string)value;
			if(value is Enum) return value.ToString();
			TypeConverter converter = TypeDescriptor.GetConverter(value.GetType());
			return converter.ConvertToInvariantString(value);
		}
		protected static object ConvertFromString(string text, Type type) {
			if(type == typeof(string)) return text;
			if(type.IsEnum) return Enum.Parse(type, text);
			TypeConverter converter = TypeDescriptor.GetConverter(type);
			return converter.ConvertFromInvariantString(text);
		}
	}
	/// <summary>
	/// The store of the image picker: besides plain values it keeps which items of a checked list
	/// (the gallery's categories) were checked.
	/// </summary>
	public class ImagePickerFormPropertyStore : PropertyStore {
		public ImagePickerFormPropertyStore(string registryPath) : base(registryPath) { }
		static string ListKey(Control owner, Control list) {
			return (owner == null ? string.Empty : owner.GetType().Name + ".") + (string.IsNullOrEmpty(list.Name) ? "List" : list.Name);
		}
		static string ItemKey(CheckedListBoxItem item) {
			return item.Description ?? Convert.ToString(item.Value, CultureInfo.InvariantCulture);
		}
		/// <summary>
		/// Keeps the texts of the uncheckedItems items, so that items the list gains later start
		/// checked.
		/// </summary>
		public void AddCheckedListBox(Control owner, CheckedListBoxControl list) {
			if(list == null) return;
			List<string> uncheckedItems = new List<string>();
			foreach(CheckedListBoxItem item in list.Items)
				if(item.CheckState == CheckState.Unchecked)
					uncheckedItems.Add(ItemKey(item));
			AddProperty(ListKey(owner, list), string.Join("\n", uncheckedItems));
		}
		public void RestoreCheckedListBox(Control owner, CheckedListBoxControl list) {
			if(list == null) return;
			string stored = RestoreProperty<string>(ListKey(owner, list), null);
			if(stored == null) return;
			HashSet<string> uncheckedItems = new HashSet<string>(stored.Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries));
			foreach(CheckedListBoxItem item in list.Items)
				item.CheckState = uncheckedItems.Contains(ItemKey(item)) ? CheckState.Unchecked : CheckState.Checked;
		}
	}
}
