// The short designer example: the start that does Visual Studio's part for 006's design-time code. It puts the
// run-time component its command line names on a design surface (ExampleHost) and opens what is asked for through
// TypeDescriptor: the component's designer, a verb, its smart tags, a property's editor or converter, its CodeDom
// serialization, or one of the IDE's tool windows; then it prints the component's set properties.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base;

namespace DesignerExample
{
    static class Program
    {
        const string Usage = @"DesignerExample [--project <folder>] [--set <property> <value>]... [<type>+...]<component type> [what]
  (the types before the component's, joined by +, are put on the surface first)
  what: designer (the default: the designer, its verbs and smart tags, and the surface with a property grid)
        verb <text> | actions (the smart-tag panel) | action <member> [value]
        edit [<property>] (no property: the component's own editor) | convert <property> [text] | serialize | wizard (data source) | filtering (model)
  or:   DesignerExample [--project <folder>] imagepicker | settings | connections [<name> <connection string>]";
        static readonly System.Collections.Generic.List<string[]> sets = new System.Collections.Generic.List<string[]>();

        [STAThread]
        static int Main(string[] args)
        {
            var list = args.ToList();
            int p = list.IndexOf("--project");
            if (p >= 0) { VisualStudioInterop.OpenFolder(list[p + 1]); list.RemoveRange(p, 2); }
            for (int s; (s = list.IndexOf("--set")) >= 0; list.RemoveRange(s, 3)) sets.Add(new[] { list[s + 1], list[s + 2] });
            if (list.Count == 0) { Console.Error.WriteLine(Usage); return 2; }
            Application.EnableVisualStyles();
            // An error in a dialog's handler is shown and the dialog goes on, as in the IDE (Mono would end the dialog).
            Application.ThreadException += (s, e) => { Console.Error.WriteLine(e.Exception); MessageBox.Show(e.Exception.Message, "Designer", MessageBoxButtons.OK, MessageBoxIcon.Error); };
            DevExpress.Utils.Design.DesignTimeTools.IsDesignMode = true;
            DevExpress.LookAndFeel.UserLookAndFeel.Default = new DevExpress.LookAndFeel.Design.UserLookAndFeelDefault();
            try { return Run(list); }
            catch (Exception ex) { if (!ExampleHost.MonoGap(ex.GetBaseException())) Console.Error.WriteLine(ex); return 1; }
        }

        static int Run(System.Collections.Generic.List<string> args)
        {
            if (args[0] == "imagepicker" || args[0] == "settings")
            {
                using (var tools = new ExampleHost(typeof(UserControl)))
                {
                    if (args[0] == "imagepicker")
                    {
                        // The picker works while a form or user control designer is open in the IDE: this surface is that designer.
                        VisualStudioInterop.CurrentDTE.OpenDesigner(tools.Host, VisualStudioInterop.GetActiveProject(), "UserControl1");
                        DevExpress.Utils.Design.ImagePickerAddon.DevExpressImagePicker.Show(tools);
                    }
                    else DevExpress.Utils.Design.WinFormsSettingsDesigner.Show(tools);
                    RunToolWindow();
                }
                return 0;
            }
            if (args[0] == "connections")
            {
                using (var tools = new ExampleHost(typeof(UserControl)))
                {
                    var provider = new DevExpress.Utils.Design.NetCore.NetCoreConnectionStringsProvider(tools);
                    if (args.Count > 2) provider.AddConnectionString(args[1], args[2]);
                    foreach (var c in provider.GetConnections()) Console.WriteLine(c.Name + " = " + c.RunTimeConnectionString);
                }
                return 0;
            }
            string[] types = args[0].Split('+');
            Type type = ExampleHost.FindType(types.Last());
            // A user control or form is designed as the document (its root designer); any other component sits on a form.
            using (var host = new ExampleHost(typeof(ContainerControl).IsAssignableFrom(type) ? type : typeof(Form)))
            {
                foreach (string other in types.Take(types.Length - 1)) host.Add(ExampleHost.FindType(other));
                string what = args.Count > 1 ? args[1] : "designer";
                string arg = args.Count > 2 ? args[2] : null;
                // The component's own editor opens on a component off the surface: Mono cannot make some designers
                // (SvgImageBox's needs the BehaviorService), and such a component cannot be put on the surface.
                IComponent component = what == "edit" && arg == null ? (IComponent)Activator.CreateInstance(type) : host.Add(type);
                foreach (var set in sets) Set(host, component, set[0], set[1]);
                switch (what)
                {
                    case "designer":
                        var designer = host.Designer(component);
                        Console.WriteLine("designer: " + designer.GetType().FullName);
                        foreach (DesignerVerb v in designer.Verbs) Console.WriteLine("verb: " + v.Text);
                        foreach (DesignerActionList l in host.ActionLists(component))
                            foreach (DesignerActionItem i in l.GetSortedActionItems()) Console.WriteLine("action: " + i.DisplayName + " (" + (i as DesignerActionMethodItem)?.MemberName + (i as DesignerActionPropertyItem)?.MemberName + ")");
                        ShowSurface(host, component);
                        break;
                    case "verb":
                        host.Designer(component).Verbs.Cast<DesignerVerb>().First(v => v.Text.Replace("&", "") == arg).Invoke();
                        break;
                    case "actions":
                        using (var form = new Form { Text = component.Site.Name + " Tasks", AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink })
                        {
                            var panel = new DevExpress.Utils.Design.DxDesignerActionPanel(host);
                            panel.Initialize(host.ActionLists(component), new DesignerActionListCollection(), component.Site.Name, type.Name);
                            form.Controls.Add(panel);
                            host.ShowDialog(form);
                        }
                        break;
                    case "action":
                        var item = host.ActionLists(component).Cast<DesignerActionList>().SelectMany(list => list.GetSortedActionItems().Cast<DesignerActionItem>().Select(action => new { list, action }))
                            .First(x => (x.action as DesignerActionMethodItem)?.MemberName == arg || (x.action as DesignerActionPropertyItem)?.MemberName == arg);
                        if (item.action is DesignerActionMethodItem)
                            try { item.list.GetType().GetMethod(arg, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(item.list, null); }
                            catch (System.Reflection.TargetInvocationException e) when (ExampleHost.MonoGap(e.InnerException)) { }
                        else
                        {
                            var property = TypeDescriptor.GetProperties(item.list)[arg];
                            property.SetValue(item.list, property.Converter.ConvertFromInvariantString(args[3]));
                        }
                        break;
                    case "edit":
                        if (arg == null) Console.WriteLine(type.Name + " = " + Describe(host.EditComponent(component)));
                        else Console.WriteLine(arg + " = " + Describe(host.Edit(component, arg)));
                        break;
                    case "convert":
                        // As the property grid converts: with the context of the component's property; its drop-down
                        // lists the converter's standard values.
                        var context = host.Context(component, arg);
                        var pd = context.PropertyDescriptor;
                        Console.WriteLine("converter: " + pd.Converter.GetType().FullName);
                        if (pd.Converter.GetStandardValuesSupported(context))
                            Console.WriteLine("values: " + string.Join(", ", pd.Converter.GetStandardValues(context).Cast<object>().Select(v => pd.Converter.ConvertToInvariantString(context, v))));
                        if (args.Count > 3) pd.SetValue(context.Instance, pd.Converter.ConvertFromInvariantString(context, args[3]));
                        var value = pd.GetValue(context.Instance);
                        Console.WriteLine("to string: " + pd.Converter.ConvertToInvariantString(context, value));
                        if (value != null && pd.Converter.CanConvertTo(context, typeof(InstanceDescriptor)))
                            try { Console.WriteLine("to instance descriptor: " + ((InstanceDescriptor)pd.Converter.ConvertTo(context, System.Globalization.CultureInfo.InvariantCulture, value, typeof(InstanceDescriptor))).MemberInfo); }
                            catch (NotSupportedException e) { Console.WriteLine("to instance descriptor: " + e.Message); }
                        break;
                    case "wizard":
                        Console.WriteLine("wizard: " + DevExpress.Design.DataAccess.UI.DataSourceWizard.Run(host, component));
                        break;
                    case "filtering":
                        Console.WriteLine("wizard: " + DevExpress.Design.Filtering.UI.FilteringModelWizard.Run(host, component));
                        break;
                    case "serialize":
                        Console.Write(host.Serialize(component));
                        break;
                    default:
                        Console.Error.WriteLine(Usage);
                        return 2;
                }
                foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(component).Cast<PropertyDescriptor>().Where(d => d.IsBrowsable && d.SerializationVisibility != DesignerSerializationVisibility.Hidden && d.ShouldSerializeValue(component)))
                    Console.WriteLine((component.Site?.Name ?? type.Name) + "." + property.Name + " = " + Describe(property.GetValue(component)));
                RunToolWindow(); // what the step left to the IDE: a tool window an editor's link asked for
            }
            return 0;
        }

        /// <summary>A property (Name.Property for one of its value's) set as in the property grid: from text through its
        /// converter, or, where it takes no text, to a new component of the type named (dropped from the toolbox).</summary>
        static void Set(ExampleHost host, IComponent component, string path, string text)
        {
            var context = host.Context(component, path);
            var pd = context.PropertyDescriptor;
            pd.SetValue(context.Instance, pd.Converter.CanConvertFrom(typeof(string)) ? pd.Converter.ConvertFromInvariantString(text) : host.Add(ExampleHost.FindType(text)));
        }

        static string Describe(object value)
        {
            if (value is System.Collections.ICollection items && !(value is string))
                return items.Count + " item(s): " + string.Join(", ", items.Cast<object>());
            return Convert.ToString(value) ?? "(none)";
        }

        /// <summary>The surface's view beside a property grid on the component: its editors open from the grid.</summary>
        static void ShowSurface(ExampleHost host, IComponent component)
        {
            using (var form = new Form { Text = "Designer: " + component.Site.Name, Size = new System.Drawing.Size(900, 600) })
            {
                var grid = host.PropertyGrid(component);
                grid.Dock = DockStyle.Right;
                grid.Width = 320;
                var view = (Control)host.View;
                view.Dock = DockStyle.Fill;
                form.Controls.Add(view);
                form.Controls.Add(grid);
                Application.Run(form);
            }
        }

        /// <summary>A tool window the IDE opened (the image picker, the project settings, one an editor's link asked for),
        /// until it is closed.</summary>
        static void RunToolWindow()
        {
            Application.DoEvents();
            var toolWindow = VisualStudioInterop.CurrentDTE.Windows.Cast<IWindow>().Select(w => (w.Object as Control)?.FindForm()).FirstOrDefault(f => f != null);
            if (toolWindow != null) Application.Run(toolWindow);
        }
    }
}
