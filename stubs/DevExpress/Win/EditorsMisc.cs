// Stand-in for DevExpress (WinForms part): smaller DevExpress.XtraEditors types the design-time code (006) uses: the font
// behaviours of the project settings, the property picker drop-down, command notifications of view models, the settings
// error service contract, the category attribute and the button-panel button contract.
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

namespace DevExpress.XtraEditors.ButtonPanel
{
    /// <summary>A button of a button panel (the panels' button classes implement it).</summary>
    public interface IBaseButton
    {
    }
}
