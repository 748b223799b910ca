/*
 * Builds designer action panels and runs smart tag items directly against components added to an
 * ExampleHost, then checks the controls the panel creates and the component values they change.
 * Each test opens a dialog through DialogSteps.Answer, whose handler inspects or edits the dialog
 * and then closes it. The results are kept in locals and asserted only after Answer returns.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraEditors;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>
    /// A designer's smart tags: its action lists in DxDesignerActionPanel, built as the popup builds it when the glyph
    /// is clicked (BehaviorService, which Mono lacks, only places the popup), and the properties editor its
    /// "All Properties..." item opens.
    /// </summary>
    public class SmartTagTests
    {
        [Fact]
        public void AnItemOfTheSmartTagPanelChangesTheComponent()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (ComparativeSource)host.Add(typeof(ComparativeSource));
                string[] lines = null;
                using (var form = new Form())
                {
                    var panel = new DxDesignerActionPanel(host);
                    // Fills the panel from the component designer's own action lists, passing the
                    // component's type name, which the header label then shows.
                    panel.Initialize(((ComponentDesigner)host.Designer(source)).ActionLists, null, typeof(ComparativeSource).Name, "Tasks");
                    form.Controls.Add(panel);
                    // The panel sits in a modal form so its editors exist; the handler snapshots
                    // every child control as Type:Text before it changes anything.
                    DialogSteps.Answer(() => host.ShowDialog(form), f =>
                    {
                        lines = panel.Controls.Cast<Control>().Select(c => c.GetType().Name + ":" + c.Text).ToArray();
                        var combo = DialogSteps.Find<ImageComboBoxEdit>(panel);
                        // Picks the Differences entry by its display text; FindIndex gives -1 if
                        // no entry has that text.
                        combo.SelectedIndex = combo.Properties.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "Differences");
                        f.Close();
                    });
                }

                // One header, then a label and an editor per property in list order, and last a
                // link for the action item.
                Assert.Equal(new[] { "HeaderLabelControl:ComparativeSource", "LabelControl:DataSource", "TextEdit:", "LabelControl:ShowValues",
                    "ImageComboBoxEdit:All", "HyperlinkLabelControl:<a href=''>Choose CalculatedColumns</a>" }, lines);
                // The combo's selection is written through to the component itself.
                Assert.Equal(ShowValues.Differences, source.ShowValues);
            }
        }

        [Fact]
        public void AControlsAllPropertiesOpensThePropertiesEditorWhoseGridChangesItAndAComponentsSmartTagHasNone()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var separator = (SeparatorControl)host.Add(typeof(SeparatorControl));
                var source = host.Add(typeof(ComparativeSource));
                object shown = null;
                // Runs the All Properties item for the separator, and the handler receives the
                // properties editor that the item opens.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, separator, PropertiesEditorActionList.ActionName), form =>
                {
                    var grid = DialogSteps.Find<PropertyGrid>(form);
                    shown = grid.SelectedObject;
                    // Sets the value through the property descriptor of the grid's selected
                    // object, so the test sees whether the grid edits the live control.
                    TypeDescriptor.GetProperties(grid.SelectedObject)["LineThickness"].SetValue(grid.SelectedObject, 3);
                    form.Close();
                });

                Assert.Same(separator, shown);
                Assert.Equal(3, separator.LineThickness);
                // A component that is not a control gets no All Properties item: no sorted item of
                // any of its lists carries that name.
                Assert.DoesNotContain(host.ActionLists(source).Cast<DesignerActionList>().SelectMany(l => l.GetSortedActionItems().Cast<DesignerActionItem>()), i => i.DisplayName == PropertiesEditorActionList.ActionName);
            }
        }

        [Fact]
        public void ThePropertiesEditorListsTheControlsAppearancesAndItsGridsExpandTheAppearance()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var separator = (SeparatorControl)host.Add(typeof(SeparatorControl));
                Type[] mainAppearance = null;
                string[] appearances = null;
                object shown = null;
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, separator, PropertiesEditorActionList.ActionName), form =>
                {
                    // The appearance entry of the editor's main grid, read before the page is
                    // switched.
                    mainAppearance = DialogSteps.AppearanceEntry(DialogSteps.Find<PropertyGrid>(form));
                    var editor = (PropertiesEditorForm)form;
                    // Switches the editor to its Appearances page, as a click on that navigation
                    // item would.
                    editor.ShowItem(editor.ActiveDesigner.Groups.AllItems.Single(i => i.Caption == "Appearances"));
                    var page = DialogSteps.All(form).OfType<AppearancesFrame>().Single();
                    appearances = DialogSteps.Find<ListBox>(page).Items.Cast<string>().ToArray();
                    shown = page.PropertyGrid.SelectedObject;
                    form.Close();
                });

                Assert.Equal(new[] { typeof(AppearanceObject) }, mainAppearance);
                Assert.Equal(new[] { "Appearance" }, appearances);
                Assert.Same(separator.Appearance, shown);
                // An unset property whose name holds "Appearance" is not walked as the control again.
                Assert.Equal(new[] { "Appearance" }, AppearancesCollection.PopulateFrom(new NamedSeparator()).AppearanceNames);
            }
        }

        /// <summary>
        /// Adds a string property whose name contains Appearance; it is left null in the check
        /// above.
        /// </summary>
        public class NamedSeparator : SeparatorControl { public string AppearanceName { get; set; } }
    }
}
