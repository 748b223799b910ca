/*
 * Drives DevExpress collection editors through an ExampleHost designer surface and checks what
 * they leave on the components. Each test builds a host around a Form and adds components. It then
 * hands DialogSteps.Answer the call that opens an editor, together with a callback that clicks and
 * sets values inside each dialog that call shows. The assertions run after the dialog has closed,
 * on the components and on values the callback copied into locals. Edit casts the shown form to
 * the collection editor form, and Remove selects an item before pressing Remove.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Data;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Behaviors.Common;
using DevExpress.Utils.Design;
using DevExpress.Utils.Layout;
using DevExpress.XtraEditors.Design;
using Xunit;
using EditorForm = DevExpress.Utils.Design.DXCollectionEditorBase.DXCollectionEditorBaseForm;

namespace DevExpress.Design.Tests
{
    /// <summary>
    /// The DXCollectionEditor family, opened from the property the run-time class names it on: the behaviors of a
    /// BehaviorManager, the calculated columns (with their expression editor) and a TablePanel's rows.
    /// </summary>
    public class CollectionEditorTests
    {
        /// <summary>Opens the property's collection editor and does the steps in its form.</summary>
        static void Edit(ExampleHost host, IComponent component, string property, Action<EditorForm> steps)
            => DialogSteps.Answer(() => host.Edit(component, property), form => steps((EditorForm)form));

        /// <summary>
        /// The Remove button works on the list's selection, so the item is made the selection
        /// before the click.
        /// </summary>
        static void Remove(EditorForm form, object item)
        {
            form.ContentControl.SelectedItem = item;
            form.ContentControl.RemoveButton.PerformClick();
        }

        /// <summary>What the property grid sets on a behavior in the editor (the grid reads the settings through the
        /// wrapper's converter).</summary>
        static void SetSetting(object wrapper, string name, object value)
            => TypeDescriptor.GetConverter(wrapper).GetProperties(wrapper)[name].SetValue(wrapper, value);

        /// <summary>
        /// One behavior of each offered type is added in the order CreateNewItemTypes gives them,
        /// so Items[0] is Scroll Annotations on listBox1 and Items[1] is Persistence on form1, as
        /// the assertions on offered and shown confirm.
        /// </summary>
        [Fact]
        public void BehaviorsAddedEditedAndRemovedOnTheManagerAreAttachedToTheirTargets()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var list = (ListBox)host.Host.CreateComponent(typeof(ListBox));
                var manager = (BehaviorManager)host.Add(typeof(BehaviorManager));
                string[] offered = null, shown = null;
                Edit(host, manager, "Behaviors", form =>
                {
                    var content = form.ContentControl;
                    var types = form.CreateNewItemTypes();
                    offered = types.Select(t => t.GetDisplayName()).ToArray();
                    foreach (var type in types) content.AddItem(type);
                    shown = content.ItemsList.Items.Cast<string>().ToArray();
                    SetSetting(content.Items[1], "Storage", Storage.File);
                    SetSetting(content.Items[1], "Path", "crane-hire.layout");
                    // Removing the annotation before OK is why the list ends with no behaviors
                    // while the persistence behavior is kept with both settings.
                    Remove(form, content.Items[0]);
                    form.OkButton.PerformClick();
                });

                Assert.Equal(new[] { "Scroll Annotations", "Persistence" }, offered);
                Assert.Equal(new[] { "Scroll Annotations - listBox1", "Persistence - form1" }, shown);
                Assert.Empty(manager.GetBehaviors(list));
                var persistence = Assert.IsType<PersistenceBehavior>(Assert.Single(manager.GetBehaviors(host.Host.RootComponent)));
                // The kept behavior's settings are copied into a PersistenceBehaviorProperties so
                // Storage and Path can be compared with the values set through the wrapper.
                var settings = new PersistenceBehaviorProperties();
                settings.Assign(persistence);
                Assert.Equal(Storage.File, settings.Storage);
                Assert.Equal("crane-hire.layout", settings.Path);
            }
        }

        [Fact]
        public void ABehaviorTypeIsOfferedWhileAComponentIsFreeForItAndCancelKeepsTheBehaviorsAsTheyWere()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var manager = (BehaviorManager)host.Add(typeof(BehaviorManager));
                // Each flag starts at the opposite of what the test expects, so the assertions
                // fail if the callback never runs.
                bool addAfterOne = true, addAfterRemove = false;
                Edit(host, manager, "Behaviors", form =>
                {
                    var content = form.ContentControl;
                    // With only the form in the host, exactly one type is offered, which Single
                    // checks.
                    content.AddItem(form.CreateNewItemTypes().Single());
                    // This comes out false only if no types are offered and the Add button is
                    // disabled once the form has its persistence behavior.
                    addAfterOne = form.CreateNewItemTypes() != null || content.AddButton.Enabled;
                    // The test selects nothing; the click has to remove the behavior just added
                    // for Persistence to be offered again and addAfterRemove to be true.
                    content.RemoveButton.PerformClick();
                    addAfterRemove = form.CreateNewItemTypes()?.Single().Type == typeof(PersistenceBehavior) && content.AddButton.Enabled;
                    content.AddItem(form.CreateNewItemTypes().Single());
                    // Cancel after a fresh add must leave the manager with no behaviors at all,
                    // which GetAllBehaviors checks.
                    form.CancelButton.PerformClick();
                });

                Assert.False(addAfterOne); // the form is the only component a persistence behavior fits, and it has one
                Assert.True(addAfterRemove);
                Assert.Empty(manager.GetAllBehaviors());
            }
        }

        [Fact]
        public void CalculatedColumnsAreAddedEditedInTheirExpressionEditorAndRemoved()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (ComparativeSource)host.Add(typeof(ComparativeSource));
                source.CalculatedColumns.Add(new CalculatedColumn { Name = "rate", DisplayName = "Rate" });
                var rows = (UnboundSource)host.Add(typeof(UnboundSource));
                rows.Properties.Add(new UnboundSourceProperty("Hours", typeof(int)));
                source.DataSource = rows;
                string[] fields = null;
                // Answer is called directly because two dialogs open, the collection editor and,
                // nested inside it, the expression editor; the callback tells them apart by type.
                DialogSteps.Answer(() => host.Edit(source, "CalculatedColumns"), form =>
                {
                    if (form is CalculatedColumnExpressionEditorForm expression)
                    {
                        // The second new column still exists at this point, yet the assertion
                        // below requires only Hours and rate to be listed.
                        fields = DialogSteps.Find<ListBox>(expression).Items.Cast<string>().ToArray();
                        expression.ExpressionBox.Text = "[rate] * 8";
                        DialogSteps.Find<Button>(expression, "OK").PerformClick();
                        return;
                    }
                    var editor = (EditorForm)form;
                    editor.ContentControl.AddButton.PerformClick();
                    editor.ContentControl.AddButton.PerformClick();
                    // Skip(1) passes over the rate column added before the editor opened, leaving
                    // the two new columns.
                    var added = editor.ContentControl.Items.Skip(1).Cast<CalculatedColumn>().ToArray();
                    editor.ContentControl.SelectedItem = added[0];
                    // This opens the expression editor while the collection editor is still open,
                    // so the callback runs again, inside this call, for that form.
                    EditorContextHelper.EditValue(host.Designer(source), added[0], "Expression"); // its "..." in the grid
                    Remove(editor, added[1]);
                    editor.OkButton.PerformClick();
                });

                Assert.Equal(new[] { "Hours", "rate" }, fields); // what the expression may name: the source's fields, the other columns
                // The kept new column is named calculatedColumn1 with the caption Calculated
                // Column 1; the removed one leaves no column behind.
                Assert.Equal(new[] { "rate", "calculatedColumn1" }, source.CalculatedColumns.Select(c => c.Name));
                Assert.Equal("Calculated Column 1", source.CalculatedColumns[1].DisplayName);
                Assert.Equal("[rate] * 8", source.CalculatedColumns[1].Expression);
            }
        }

        [Fact]
        public void ANewCalculatedColumnTakesTheFirstNumberNoColumnInTheFormUsesForItsNameOrCaption()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (ComparativeSource)host.Add(typeof(ComparativeSource));
                source.CalculatedColumns.Add(new CalculatedColumn { Name = "calculatedColumn1", DisplayName = "Margin" });
                Edit(host, source, "CalculatedColumns", form =>
                {
                    var content = form.ContentControl;
                    content.AddButton.PerformClick();
                    TypeDescriptor.GetProperties(content.Items[1])["DisplayName"].SetValue(content.Items[1], "Calculated Column 3");
                    // Worked through: the form starts with calculatedColumn1 captioned Margin. The
                    // first Add gets calculatedColumn2, since 1 is taken as a name, and its
                    // caption is then set to Calculated Column 3. For this Add, 1 and 2 are taken
                    // as names and 3 as a caption, so its name and caption both use 4.
                    content.AddButton.PerformClick();
                    form.OkButton.PerformClick();
                });

                Assert.Equal(new[] { "calculatedColumn1", "calculatedColumn2", "calculatedColumn4" }, source.CalculatedColumns.Select(c => c.Name));
                Assert.Equal("Calculated Column 4", source.CalculatedColumns[2].DisplayName);
            }
        }

        [Fact]
        public void TablePanelRowsAreAddedEditedAndRemovedInThePanelAsTheyAreMade()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                // The panel from host.Add starts with no rows here, as two adds and one removal
                // leave a single row.
                var panel = (TablePanel)host.Add(typeof(TablePanel));
                int rowsWhileOpen = 0;
                // This starts true so the assertion fails if the callback never runs.
                bool cancelShown = true;
                Edit(host, panel, "Rows", form =>
                {
                    var content = form.ContentControl;
                    content.AddButton.PerformClick();
                    content.AddButton.PerformClick();
                    // This is read while the editor is still open: both new rows are already on
                    // the panel.
                    rowsWhileOpen = panel.Rows.Count;
                    // A missing Cancel button and a hidden one both count as not shown.
                    cancelShown = form.CancelButton != null && ((Control)form.CancelButton).Visible;
                    TypeDescriptor.GetProperties(content.Items[0])["Height"].SetValue(content.Items[0], 40f);
                    // Removing the second row leaves the first, which carries the 40 height
                    // checked after OK.
                    Remove(form, content.Items[1]);
                    form.OkButton.PerformClick();
                });

                Assert.Equal(2, rowsWhileOpen); // edits apply at once, so there is nothing to cancel
                Assert.False(cancelShown);
                var row = Assert.Single(panel.Rows.Cast<TablePanelRow>());
                Assert.Equal(40f, row.Height);
            }
        }

        [Fact]
        public void MovingATablePanelColumnUpPutsItWhereThePreviousColumnStood()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var panel = (TablePanel)host.Add(typeof(TablePanel));
                Edit(host, panel, "Columns", form =>
                {
                    var content = form.ContentControl;
                    for (int i = 0; i < 3; i++) content.AddButton.PerformClick();
                    TypeDescriptor.GetProperties(content.Items[2])["Width"].SetValue(content.Items[2], 120f);
                    // Up works on the selected column, here the third, which the width of 120
                    // marks so its new place can be found.
                    content.SelectedItem = content.Items[2];
                    DialogSteps.Find<Button>(form, "Up").PerformClick();
                    form.OkButton.PerformClick();
                });

                // Only the middle column may be 120 wide, which also requires the other two to
                // keep a different default width.
                Assert.Equal(new[] { false, true, false }, panel.Columns.Cast<TablePanelColumn>().Select(c => c.Width == 120f));
            }
        }
    }
}
