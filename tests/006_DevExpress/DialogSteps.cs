using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DesignerExample;
using Xunit;

// The dialogs are the process's (Application.OpenForms): the tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DevExpress.Design.Tests
{
    /// <summary>
    /// What a user does on the test thread: runs an action that opens dialogs and answers each modal dialog once,
    /// from the dialog's own message loop (so that a dialog the answer opens is answered too). An answer that fails
    /// closes its dialog, and the failure fails the test.
    /// </summary>
    static class DialogSteps
    {
        public static void Answer(Action open, Action<Form> answer)
        {
            var answered = new HashSet<Form>();
            Exception failure = null;
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (var form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.IsHandleCreated && answered.Add(f)).ToList())
                        form.BeginInvoke(new Action(() =>
                        {
                            try { answer(form); }
                            catch (Exception x) { failure = failure ?? x; form.DialogResult = DialogResult.Cancel; }
                        }));
                };
                timer.Start();
                open();
            }
            if (failure != null) throw new Exception("A dialog step failed", failure);
        }

        /// <summary>The first control of the type (and text, where given) in the form.</summary>
        public static T Find<T>(Control parent, string text = null) where T : Control
        {
            var found = All(parent).OfType<T>().FirstOrDefault(c => text == null || c.Text.Replace("&", "") == text);
            Assert.True(found != null, "no " + typeof(T).Name + " " + text + " in " + parent.Text);
            return found;
        }

        public static IEnumerable<Control> All(Control parent) => parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));

        /// <summary>A click on the control as the mouse clicks it (PerformClick does nothing for a button that takes no focus).</summary>
        public static void Click(Control control) => typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });

        /// <summary>The smart-tag item of that member or text run as the panel runs it: its action list's method (Mono's
        /// DesignerActionMethodItem.Invoke is not implemented).</summary>
        public static void RunSmartTagItem(ExampleHost host, IComponent component, string item)
        {
            var run = host.ActionLists(component).Cast<DesignerActionList>()
                .SelectMany(l => l.GetSortedActionItems().OfType<DesignerActionMethodItem>().Where(i => i.MemberName == item || i.DisplayName == item).Select(i => new { l, i })).Single();
            run.l.GetType().GetMethod(run.i.MemberName, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance).Invoke(run.l, null);
        }

        /// <summary>The types whose properties a property grid lists under its entry Appearance, once it is expanded.</summary>
        public static Type[] AppearanceEntry(PropertyGrid grid)
        {
            GridItem root = grid.SelectedGridItem;
            while (root.Parent != null) root = root.Parent;
            var entry = root.GridItems.Cast<GridItem>().SelectMany(i => i.GridItemType == GridItemType.Category ? i.GridItems.Cast<GridItem>() : new[] { i }).Single(i => i.Label == "Appearance");
            entry.Expanded = true;
            return entry.GridItems.Cast<GridItem>().Select(i => i.PropertyDescriptor.ComponentType).Distinct().ToArray();
        }

        /// <summary>Lets the forms work for the time given, or until done.</summary>
        public static void Pump(int milliseconds, Func<bool> done = null)
        {
            var watch = Stopwatch.StartNew();
            while (watch.ElapsedMilliseconds < milliseconds && (done == null || !done())) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
        }
    }
}
