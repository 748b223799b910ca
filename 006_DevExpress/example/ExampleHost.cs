// The designer host of the short designer example: what Visual Studio's designer gives 006's design-time code and no
// more. A DesignSurface holds the components; the host adds the services a designer host hands in (IUIService,
// IWindowsFormsEditorService, type resolution and discovery); the designers, editors and
// converters come from the run-time classes' [Designer]/[Editor]/[TypeConverter] attributes through TypeDescriptor.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DesignerExample
{
    public class ExampleHost : DesignSurface, IUIService, IWindowsFormsEditorService, ITypeResolutionService, ITypeDiscoveryService, INameCreationService
    {
        Form dropDown;

        public ExampleHost(Type rootType) : base(rootType)
        {
            ServiceContainer.AddService(typeof(IUIService), this);
            ServiceContainer.AddService(typeof(IWindowsFormsEditorService), this);
            ServiceContainer.AddService(typeof(ITypeResolutionService), this);
            ServiceContainer.AddService(typeof(ITypeDiscoveryService), this);
            ServiceContainer.AddService(typeof(INameCreationService), this);
            if (Host.RootComponent?.Site != null && Host.RootComponent.Site.Name == null) Host.RootComponent.Site.Name = CreateName(Host.Container, rootType);
            // The designed document's project item, in the IDE's project where one is open (the project stands for the document).
            if (DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject() is DevExpress.VisualStudioInterop.Base.IProjectItem document)
                ServiceContainer.AddService(typeof(DevExpress.VisualStudioInterop.Base.IProjectItem), document);
        }

        public IDesignerHost Host => (IDesignerHost)GetService(typeof(IDesignerHost));

        /// <summary>A run-time type by full or simple name, from the stand-in, Windows Forms or 006.</summary>
        public static Type FindType(string name)
        {
            var assemblies = new[] { typeof(DevExpress.XtraEditors.XtraForm).Assembly, typeof(Control).Assembly, typeof(DevExpress.Utils.Design.DXCollectionEditorBase).Assembly };
            return assemblies.Select(a => a.GetType(name)).FirstOrDefault(t => t != null)
                ?? assemblies.SelectMany(LoadableTypes).FirstOrDefault(t => t.IsPublic && t.Name == name)
                ?? throw new ArgumentException("No run-time type " + name);
        }

        /// <summary>Creates the component on the surface, as the toolbox does: its designer comes with it.</summary>
        public IComponent Add(Type type)
        {
            if (type == Host.RootComponent.GetType()) return Host.RootComponent;
            IComponent component;
            try { component = Host.CreateComponent(type); }
            catch (NotImplementedException e) when (MonoGap(e))
            {
                // The designer's Initialize stopped in Mono's base designer: the host ends the adding as it would have.
                component = Host.Container.Components.Cast<IComponent>().Last();
                if (component is IExtenderProvider provider) ((IExtenderProviderService)GetService(typeof(IExtenderProviderService))).AddExtenderProvider(provider);
            }
            if (component is Control control && Host.RootComponent is Control root) root.Controls.Add(control);
            try { (Host.GetDesigner(component) as ComponentDesigner)?.InitializeNewComponent(null); }
            catch (NotImplementedException e) when (MonoGap(e)) { } // Mono's ControlDesigner has none: the control keeps its defaults
            return component;
        }

        /// <summary>A step that stops at what Mono's designer run time leaves out (README, "006 under Mono"): told,
        /// and the run goes on (what the step had done stays).</summary>
        public static bool MonoGap(Exception e)
        {
            // (Mono's JIT may inline the member that throws: the site is then the method that calls it.)
            string what = e is NotImplementedException ? (e.TargetSite.DeclaringType.Assembly == typeof(ControlDesigner).Assembly ? "" : "a member of its designer run time, called from ") + e.TargetSite.DeclaringType.Name + "." + e.TargetSite.Name
                : e is TypeInitializationException t && t.TypeName == "DevExpress.Utils.Design.ComponentCacheHelper" ? "the serializers' ComponentCache, which a designer clears on a change" : null;
            if (what != null) Console.WriteLine("Mono lacks " + what + ": the rest of that step is followed through the code (README)");
            return what != null;
        }

        public IDesigner Designer(IComponent component) => Host.GetDesigner(component);

        /// <summary>The IDE's property grid on the component, its editors opening from it. It sorts alphabetically: Mono's
        /// grid, sorting by category, puts a category's properties under a property of the same name (Appearance).</summary>
        public PropertyGrid PropertyGrid(IComponent component) => new PropertyGrid { PropertySort = PropertySort.Alphabetical, SelectedObject = component, Site = component.Site };

        /// <summary>The property's editor, opened as the property grid opens it; the value it gives is set.</summary>
        public object Edit(IComponent component, string property)
        {
            var context = new EditContext(this, component, TypeDescriptor.GetProperties(component)[property] ?? throw new ArgumentException("No property " + property));
            var editor = (UITypeEditor)context.PropertyDescriptor.GetEditor(typeof(UITypeEditor)) ?? throw new InvalidOperationException(property + " has no editor");
            object value = editor.EditValue(context, context, context.PropertyDescriptor.GetValue(component));
            if (!context.PropertyDescriptor.IsReadOnly && !Equals(value, context.PropertyDescriptor.GetValue(component)))
                context.PropertyDescriptor.SetValue(component, value);
            return context.PropertyDescriptor.GetValue(component);
        }

        /// <summary>The context the property grid hands a property's converter (Name.Property: a property of a property's
        /// value, as the grid expands it); the object may be off the surface (an item of a collection editor's grid).</summary>
        public ITypeDescriptorContext Context(object component, string property)
        {
            object instance = component;
            var names = property.Split('.');
            foreach (var name in names.Take(names.Length - 1)) instance = TypeDescriptor.GetProperties(instance)[name].GetValue(instance);
            return new EditContext(this, instance, TypeDescriptor.GetProperties(instance)[names.Last()] ?? throw new ArgumentException("No property " + property));
        }

        /// <summary>The component's own editor (its type's [Editor]), opened on the component with the host's services.</summary>
        public object EditComponent(IComponent component)
        {
            var editor = (UITypeEditor)TypeDescriptor.GetEditor(component, typeof(UITypeEditor)) ?? throw new InvalidOperationException(component.GetType().Name + " has no editor");
            return editor.EditValue(new EditContext(this, component, null), this, component);
        }

        /// <summary>The component's action lists, as its designer gives them.</summary>
        public DesignerActionListCollection ActionLists(IComponent component)
        {
            var lists = new DesignerActionListCollection();
            var designer = Designer(component) as ComponentDesigner;
            if (designer != null) lists.AddRange(designer.ActionLists);
            return lists;
        }

        /// <summary>The component's statements, through the serializer its attributes name, as C#.</summary>
        public string Serialize(IComponent component)
        {
            var manager = new DesignerSerializationManager(this);
            using (manager.CreateSession())
            {
                // What the designer loader hands the manager: the default CodeDom serializers (Mono keeps them in an
                // internal provider) and the root component as `this`.
                ((IDesignerSerializationManager)manager).AddSerializationProvider((IDesignerSerializationProvider)Activator.CreateInstance(typeof(CodeDomSerializer).Assembly.GetType("System.ComponentModel.Design.Serialization.CodeDomSerializationProvider"), true));
                ((IDesignerSerializationManager)manager).Context.Push(new RootContext(new System.CodeDom.CodeThisReferenceExpression(), Host.RootComponent));
                var added = new System.CodeDom.CodeStatementCollection(); // the component's statements, as the type serializer hands them on
                ((IDesignerSerializationManager)manager).Context.Push(added);
                var serializer = (CodeDomSerializer)((IDesignerSerializationManager)manager).GetSerializer(component.GetType(), typeof(CodeDomSerializer));
                var code = new System.IO.StringWriter();
                var statements = serializer.Serialize(manager, component) as System.CodeDom.CodeStatementCollection;
                foreach (System.CodeDom.CodeStatement statement in (statements ?? new System.CodeDom.CodeStatementCollection()).Cast<System.CodeDom.CodeStatement>().Concat(statements == added ? new System.CodeDom.CodeStatement[0] : added.Cast<System.CodeDom.CodeStatement>()))
                    new Microsoft.CSharp.CSharpCodeProvider().GenerateCodeFromStatement(statement, code, new System.CodeDom.Compiler.CodeGeneratorOptions());
                foreach (object error in manager.Errors) code.WriteLine("// error: " + error);
                return code.ToString();
            }
        }

        // INameCreationService: a new component is named after its type and a number (textEdit1), as the designer names it.
        public string CreateName(IContainer container, Type type)
        {
            string name = char.ToLowerInvariant(type.Name[0]) + type.Name.Substring(1);
            int n = 1;
            while (container?.Components[name + n] != null) n++;
            return name + n;
        }
        public bool IsValidName(string name) => !string.IsNullOrEmpty(name) && !char.IsDigit(name[0]) && name.All(c => char.IsLetterOrDigit(c) || c == '_');
        public void ValidateName(string name) { if (!IsValidName(name)) throw new ArgumentException("Not a valid name: " + name); }

        // IUIService: dialogs and messages go to the user, owned by the design surface's window.
        public IWin32Window GetDialogOwnerWindow() => View as Control;
        public DialogResult ShowDialog(Form form) => form.ShowDialog(GetDialogOwnerWindow());
        public void ShowError(string message) => MessageBox.Show(message, "Designer", MessageBoxButtons.OK, MessageBoxIcon.Error);
        public void ShowError(Exception ex) => ShowError(ex.Message);
        public void ShowError(Exception ex, string message) => ShowError(message + Environment.NewLine + ex.Message);
        public void ShowMessage(string message) => MessageBox.Show(message, "Designer");
        public void ShowMessage(string message, string caption) => MessageBox.Show(message, caption);
        public DialogResult ShowMessage(string message, string caption, MessageBoxButtons buttons) => MessageBox.Show(message, caption, buttons);
        public bool ShowComponentEditor(object component, IWin32Window parent) => false;
        public bool ShowToolWindow(Guid toolWindow) => false;
        public bool CanShowComponentEditor(object component) => false;
        public void SetUIDirty() { }
        public IDictionary Styles { get; } = new Hashtable { ["DialogFont"] = Control.DefaultFont, ["HighlightColor"] = SystemColors.Highlight };

        // IWindowsFormsEditorService: a drop-down is a borderless window under the mouse until CloseDropDown.
        public void DropDownControl(Control control)
        {
            using (dropDown = new Form { FormBorderStyle = FormBorderStyle.None, StartPosition = FormStartPosition.Manual, ShowInTaskbar = false, Location = Cursor.Position, ClientSize = control.Size })
            {
                control.Dock = DockStyle.Fill;
                dropDown.Controls.Add(control);
                dropDown.Deactivate += (s, e) => CloseDropDown();
                dropDown.KeyPreview = true; // Enter closes it too (Xvfb without a window manager never deactivates it)
                dropDown.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) CloseDropDown(); };
                dropDown.ShowDialog(GetDialogOwnerWindow());
                dropDown.Controls.Remove(control);
            }
            dropDown = null;
        }
        public void CloseDropDown() { if (dropDown != null) dropDown.DialogResult = DialogResult.OK; }
        DialogResult IWindowsFormsEditorService.ShowDialog(Form dialog) => ShowDialog(dialog);

        // ITypeResolutionService / ITypeDiscoveryService over the assemblies the example has loaded (and the open project's resource classes).
        public Assembly GetAssembly(AssemblyName name) => GetAssembly(name, false);
        public Assembly GetAssembly(AssemblyName name, bool throwOnError) => AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => a.GetName().Name == name.Name) ?? (throwOnError ? Assembly.Load(name) : null);
        public Type GetType(string name) => GetType(name, false, false);
        public Type GetType(string name, bool throwOnError) => GetType(name, throwOnError, false);
        public Type GetType(string name, bool throwOnError, bool ignoreCase)
            => Type.GetType(name, false, ignoreCase) ?? (DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject() as DevExpress.VisualStudioInterop.Base.FolderProject)?.GetResourceClass(name)
               ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(name, false, ignoreCase)).FirstOrDefault(t => t != null)
               ?? (throwOnError ? throw new TypeLoadException(name) : null);
        public void ReferenceAssembly(AssemblyName name) { }
        public string GetPathOfAssembly(AssemblyName name) => GetAssembly(name)?.Location;
        static Type[] LoadableTypes(Assembly a) { try { return a.GetTypes(); } catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null).ToArray(); } }
        public ICollection GetTypes(Type baseType, bool excludeGlobalTypes)
            => AppDomain.CurrentDomain.GetAssemblies().Where(a => !a.IsDynamic).SelectMany(LoadableTypes)
               .Where(t => { try { return baseType == null || baseType.IsAssignableFrom(t); } catch (TypeLoadException) { return false; } }).ToArray(); // Mono: types of WPF bases do not load

        /// <summary>The context the property grid gives an editor: the component, its property, the host's services and change notifications.</summary>
        sealed class EditContext : ITypeDescriptorContext
        {
            readonly ExampleHost host;
            public EditContext(ExampleHost host, object instance, PropertyDescriptor property) { this.host = host; Instance = instance; PropertyDescriptor = property; }
            public IContainer Container => host.ComponentContainer;
            public object Instance { get; }
            public object Component => Instance; // the grid entry's component, which converters read by reflection
            public PropertyDescriptor PropertyDescriptor { get; }
            public object GetService(Type serviceType) => host.GetService(serviceType);
            IComponentChangeService Changes => (IComponentChangeService)host.GetService(typeof(IComponentChangeService));
            public bool OnComponentChanging() { Changes?.OnComponentChanging(Instance, PropertyDescriptor); return true; }
            public void OnComponentChanged() => Changes?.OnComponentChanged(Instance, PropertyDescriptor, null, null);
        }
    }
}
