// Stand-in for DevExpress (WinForms part): smaller DevExpress.XtraEditors types the design-time code (006) uses: the font
// behaviours of the project settings, the property picker drop-down, command notifications of view models, the settings
// error service contract, the category attribute, the button-panel button contract, the editors' localizer and the
// rendering mode of vector images (WindowsFormsSettings).
using System;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.XtraEditors
{
    /// <summary>Which font the application's controls take.</summary>
    public enum WindowsFormsFontBehavior { Default, UseControlFont, UseWindowsFont, UseTahoma, UseSegoeUI, ForceWindowsFont, ForceTahoma, ForceSegoeUI }

    public static class WindowsFormsSettings
    {
        /// <summary>How vector images are rendered, for every control.</summary>
        public static DevExpress.Utils.Svg.SvgImageRenderingMode SvgImageRenderingMode { get; set; }
    }

    /// <summary>Shows how an error of the project-settings view is reported.</summary>
    public interface IWinFormsSettingsErrorService
    {
        void DisplayError(Exception e);
    }

    /// <summary>A property category whose name is given as is.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public class DXCategoryAttribute : CategoryAttribute
    {
        public DXCategoryAttribute(string category) : base(category) { }
    }

    /// <summary>Tells a view model's command that its CanExecute may have changed.</summary>
    public static class NotifyHelper
    {
        /// <summary>Raised for each notification: the view model and the name of the method the command runs.</summary>
        public static event Action<object, string> CanExecuteChanged;
        /// <summary>Notifies the command of the method the expression calls: the view model's "&lt;Method&gt;Command"
        /// property, when it has one with a RaiseCanExecuteChanged method, and the CanExecuteChanged listeners.</summary>
        public static void RaiseCanExecuteChanged(object viewModel, Expression<Action> methodExpression)
        {
            if (viewModel == null) throw new ArgumentNullException(nameof(viewModel));
            var call = methodExpression?.Body as MethodCallExpression ?? throw new ArgumentException("A method call is expected.", nameof(methodExpression));
            var name = call.Method.Name;
            var command = viewModel.GetType().GetProperty(name + "Command", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)?.GetValue(viewModel);
            command?.GetType().GetMethod("RaiseCanExecuteChanged", Type.EmptyTypes)?.Invoke(command, null);
            CanExecuteChanged?.Invoke(viewModel, name);
        }
    }

    /// <summary>A drop-down list of the properties of an element type (and, on request, of their properties as dotted
    /// paths); the chosen path is SelectedItemPath.</summary>
    public class PropertyPicker
    {
        public string SelectedItemPath { get; private set; }
        public void Show(IWindowsFormsEditorService editorService, PropertyDescriptorCollection properties, string selectedItemPath, bool includeNested)
        {
            SelectedItemPath = selectedItemPath;
            if (editorService == null || properties == null) return;
            var list = new ListBox { BorderStyle = BorderStyle.None, IntegralHeight = false, Sorted = true };
            foreach (PropertyDescriptor p in properties)
            {
                list.Items.Add(p.Name);
                if (!includeNested || p.PropertyType.IsPrimitive || p.PropertyType == typeof(string) || p.PropertyType.IsEnum || typeof(System.Collections.IEnumerable).IsAssignableFrom(p.PropertyType)) continue;
                foreach (PropertyDescriptor child in TypeDescriptor.GetProperties(p.PropertyType)) list.Items.Add(p.Name + "." + child.Name);
            }
            list.SelectedItem = selectedItemPath;
            list.Height = Math.Min(12, Math.Max(1, list.Items.Count)) * list.ItemHeight + 4;
            void Pick() { if (list.SelectedItem != null) SelectedItemPath = (string)list.SelectedItem; editorService.CloseDropDown(); }
            list.Click += (s, e) => Pick();
            list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Pick(); };
            editorService.DropDownControl(list);
        }
    }
}

namespace DevExpress.XtraEditors.Registrator
{
    /// <summary>A kind of editor by name: its editor and settings types, view info, painter and accessibility types.</summary>
    public partial class EditorClassInfo
    {
        public EditorClassInfo(string name, Type editorType, Type propertiesType, Type viewInfoType, object painter, bool designTimeVisible, System.Drawing.Image image, Type accessibleType)
        { Name = name; EditorType = editorType; PropertiesType = propertiesType; ViewInfoType = viewInfoType; Painter = painter; DesignTimeVisible = designTimeVisible; Image = image; AccessibleType = accessibleType; }
        public string Name { get; }
        public Type EditorType { get; }
        public Type PropertiesType { get; }
        public Type ViewInfoType { get; }
        public object Painter { get; }
        public bool DesignTimeVisible { get; }
        public System.Drawing.Image Image { get; }
        public Type AccessibleType { get; }
    }
    public partial class EditorClassInfoCollection : System.Collections.ObjectModel.KeyedCollection<string, EditorClassInfo>
    {
        protected override string GetKeyForItem(EditorClassInfo item) => item.Name;
        /// <summary>Adds a kind, or replaces the kind of the same name.</summary>
        public new void Add(EditorClassInfo item) { if (Contains(item.Name)) Remove(item.Name); base.Add(item); }
    }
    /// <summary>The registered editor kinds.</summary>
    public partial class EditorRegistrationInfo
    {
        public static EditorRegistrationInfo Default { get; } = new EditorRegistrationInfo();
        public EditorClassInfoCollection Editors { get; } = new EditorClassInfoCollection();
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    /// <summary>What a popup gallery editor shows: its text and buttons.</summary>
    public partial class PopupGalleryEditViewInfo
    {
        public PopupGalleryEditViewInfo(DevExpress.XtraEditors.Repository.RepositoryItem item) { Item = item; }
        public DevExpress.XtraEditors.Repository.RepositoryItem Item { get; }
    }
}

namespace DevExpress.XtraEditors.Filtering
{
    /// <summary>A field a filter can be built on: its name, caption and type.</summary>
    public partial class FilterColumn
    {
        public FilterColumn(string fieldName, string caption, Type columnType) { FieldName = fieldName; Caption = caption; ColumnType = columnType; }
        public string FieldName { get; }
        public string Caption { get; }
        public Type ColumnType { get; }
    }
    /// <summary>The fields a filter can be built on; a field's caption is its display name in a filter's text.</summary>
    public partial class FilterColumnCollection : System.Collections.ObjectModel.Collection<FilterColumn>, DevExpress.Data.Filtering.Helpers.IDisplayCriteriaGeneratorNamesSourcePathed
    {
        public FilterColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName);
        string DevExpress.Data.Filtering.Helpers.IDisplayCriteriaGeneratorNamesSourcePathed.GetDisplayName(string propertyPath)
        {
            var column = this[propertyPath];
            return column == null || string.IsNullOrEmpty(column.Caption) ? null : column.Caption;
        }
    }
}

namespace DevExpress.XtraEditors.Internal
{
    public enum CheckMode { Multiple, Single }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>Thrown when a control is set up in a way it cannot work with.</summary>
    public class InvalidControlSettingsException : Exception
    {
        public InvalidControlSettingsException(string message) : base(message) { }
    }
    /// <summary>The texts of the editors, by id.</summary>
    public enum StringId { FilterEmptyEnter }
    /// <summary>The editors' localizer: Active is the one in use (the built-in English texts unless replaced).</summary>
    public class Localizer : DevExpress.Utils.Localization.XtraLocalizer<StringId>
    {
        public static new DevExpress.Utils.Localization.XtraLocalizer<StringId> Active
        {
            get => DevExpress.Utils.Localization.XtraLocalizer<StringId>.Active ?? (DevExpress.Utils.Localization.XtraLocalizer<StringId>.Active = new Localizer());
            set => DevExpress.Utils.Localization.XtraLocalizer<StringId>.Active = value;
        }
        protected override void PopulateStringTable() => AddString(StringId.FilterEmptyEnter, "<enter a value>");
    }
}

namespace DevExpress.XtraEditors
{
    public partial class CheckedListBoxControl : ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
        /// <summary>A list, or any sequence (taken as a list of its items).</summary>
        public new object DataSource
        {
            get => base.DataSource;
            set => base.DataSource = ListBoxControl.AsList(value);
        }
        /// <summary>Single: checking an item clears the others.</summary>
        public DevExpress.XtraEditors.Internal.CheckMode CheckMode { get; set; }
        protected override void OnItemCheck(ItemCheckEventArgs e) => OnItemCheckCore(e);
        void UncheckOthers(int index)
        {
            if (CheckMode != DevExpress.XtraEditors.Internal.CheckMode.Single) return;
            for (int i = 0; i < Items.Count; i++) if (i != index && GetItemChecked(i)) SetItemChecked(i, false);
        }
    }

    /// <summary>Edits an image index: a drop-down of the indexes of the image list the property names.</summary>
    public class ImageIndexesEditor : System.Drawing.Design.UITypeEditor
    {
        public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) => System.Drawing.Design.UITypeEditorEditStyle.DropDown;
    }
    /// <summary>Edits an image key: a drop-down of the keys of the image list the property names.</summary>
    public class ImageKeysEditor : System.Drawing.Design.UITypeEditor
    {
        public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) => System.Drawing.Design.UITypeEditorEditStyle.DropDown;
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    /// <summary>What a node of an assembly's images holds: the assembly's name, short name and its images by name.</summary>
    public partial class ImageNodeInfo
    {
        public ImageNodeInfo(string assemblyName, string shortAssemblyName, System.Collections.Generic.Dictionary<string, object> associatedImages)
        {
            AssemblyName = assemblyName; ShortAssemblyName = shortAssemblyName;
            AssociatedImages = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, object>> { [shortAssemblyName ?? ""] = associatedImages };
        }
        public string AssemblyName { get; }
        public string ShortAssemblyName { get; }
        /// <summary>The node's images (by resource name), under the name of the assembly that holds them.</summary>
        public System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, object>> AssociatedImages { get; }
    }
}

namespace DevExpress.XtraTabbedMdi
{
    public enum SelectionChangedState { SelectionChanged, SelectionCleared }
    public partial class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs(SelectionChangedState selectionState) { SelectionState = selectionState; }
        public SelectionChangedState SelectionState { get; }
    }
}
