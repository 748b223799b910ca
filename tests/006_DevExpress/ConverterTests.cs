/*
 * Exercises the type converters that component properties expose in the design host. Most tests
 * add components to an ExampleHost, ask it for a property's ITypeDescriptorContext, and drive that
 * property's converter through the three helpers: value to invariant text, text back to value, and
 * the standard values as text. Other tests ask TypeDescriptor for an object's converter, turn the
 * object into an InstanceDescriptor and invoke it, checking that the recreated object matches. The
 * Model namespace holds the project's own types, which the converters are expected to list or
 * leave out.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Data.Filtering;
using DevExpress.Utils.Behavior.Design;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Layout;
using Xunit;

namespace DevExpress.Design.Tests.Model
{
    // Types of a project of our own, for the type converters' lists.
    public class Customer { }
    /// <summary>
    /// Lives in the same namespace as Customer, yet the ModelType test expects it to be absent from
    /// the list, so that converter filters on more than the namespace.
    /// </summary>
    public class CustomerViewModel { }
    /// <summary>
    /// A concrete user control, so it is listed as a document control type.
    /// </summary>
    public class OrderDocument : UserControl { }
    /// <summary>
    /// Sealed, yet still listed among the document control types.
    /// </summary>
    public sealed class SealedDocument : UserControl { }
    /// <summary>
    /// Abstract, so it is missing from the document list, and converting its name throws
    /// NotSupportedException.
    /// </summary>
    public abstract class DraftDocument : UserControl { }
    /// <summary>
    /// Used as the designed root in the document test. Forms are left out of that list until the
    /// document's manager has an MDI parent.
    /// </summary>
    public class MainWindow : Form { }
    /// <summary>
    /// Appears in the document list only after an MDI parent is set.
    /// </summary>
    public class ReportWindow : Form { }
    /// <summary>
    /// Has only the implicit parameterless constructor and is listed under its bare full name.
    /// </summary>
    public class PlainMaskManager : DevExpress.Data.Mask.MaskManager { }
    /// <summary>
    /// Its bool constructor is listed with the parameter type in parentheses. Choosing that entry
    /// yields a TypeInfo bound to that constructor.
    /// </summary>
    public class SignedMaskManager : DevExpress.Data.Mask.MaskManager { public SignedMaskManager() { } public SignedMaskManager(bool signed) { } }
}

namespace DevExpress.Design.Tests
{
    /// <summary>The type converters of the run-time classes, found through TypeDescriptor and handed the
    /// property grid's context by the example host.</summary>
    public class ConverterTests
    {
        /// <summary>
        /// Every call goes through the descriptor's own converter and passes the context along,
        /// because these converters read the edited instance and the host's components from it.
        /// Invariant culture keeps the expected texts fixed.
        /// </summary>
        static string ToText(ITypeDescriptorContext context, object value) => context.PropertyDescriptor.Converter.ConvertToInvariantString(context, value);
        static object FromText(ITypeDescriptorContext context, string text) => context.PropertyDescriptor.Converter.ConvertFromInvariantString(context, text);
        /// <summary>
        /// Each standard value is turned to text with the same converter, so the asserts compare
        /// displayed names rather than the objects themselves.
        /// </summary>
        static string[] Values(ITypeDescriptorContext context) => context.PropertyDescriptor.Converter.GetStandardValues(context).Cast<object>().Select(v => ToText(context, v)).ToArray();

        [Fact]
        public void AComponentsPropertyConvertsToAndFromText()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var document = (DevExpress.XtraBars.Docking2010.Views.BaseDocument)host.Add(typeof(DevExpress.XtraBars.Docking2010.Views.BaseDocument));
                // The context carries the ControlType property's descriptor, whose converter type
                // is checked first.
                var context = host.Context(document, "ControlType");

                Assert.IsType<DevExpress.XtraBars.Design.DocumentControlTypeConverter>(context.PropertyDescriptor.Converter);
                Assert.Contains("UserControl", Values(context));
                // The value is set through the descriptor, as the grid would set it. The short
                // name converts to the Type, which then converts back to the same short name.
                context.PropertyDescriptor.SetValue(document, FromText(context, "UserControl"));
                Assert.Equal(typeof(UserControl), document.ControlType);
                Assert.Equal("UserControl", ToText(context, document.ControlType));
            }
        }

        [Fact]
        public void TablePanelRowsAndColumnsTakeTheShortestConstructorThatKeepsTheirSettings()
        {
            // These rows and columns cover each argument count: a visible entity with no tag, a
            // hidden one, and ones with a tag.
            var rows = new[] { new TablePanelRow(TablePanelEntityStyle.Relative, 2f), new TablePanelRow(TablePanelEntityStyle.Absolute, 30f, false), new TablePanelRow(TablePanelEntityStyle.AutoSize, 0f, true, "total") };
            var columns = new TablePanelEntity[] { new TablePanelColumn(TablePanelEntityStyle.Absolute, 80f, false), new TablePanelColumn(TablePanelEntityStyle.Relative, 1f, true, 7) };
            foreach (var entity in rows.Cast<TablePanelEntity>().Concat(columns))
            {
                var descriptor = (InstanceDescriptor)TypeDescriptor.GetConverter(entity).ConvertTo(entity, typeof(InstanceDescriptor));
                var made = (TablePanelEntity)descriptor.Invoke();
                // Expected count: 4 with a tag; without a tag, 2 when visible and 3 when hidden.
                // For example, the Absolute row with visible false expects 3, and the column
                // tagged 7 expects 4.
                Assert.Equal(entity.Tag != null ? 4 : entity.Visible ? 2 : 3, descriptor.Arguments.Count);
                // Invoking the descriptor must rebuild an equal entity, so the omitted arguments
                // must come back as visible with no tag.
                Assert.Equal(new object[] { entity.GetType(), entity.Style, entity.Value, entity.Visible, entity.Tag }, new object[] { made.GetType(), made.Style, made.Value, made.Visible, made.Tag });
            }
        }

        [Fact]
        public void BehaviorsAreWrittenAsCreateCallsAndListedByTheirComponent()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var manager = (BehaviorManager)host.Add(typeof(BehaviorManager));
                var grid = host.Add(typeof(DataGridView));
                // Create takes the behavior type, the target type and the settings. These three
                // come back below as the serializer parameters, with the settings wrapped in an
                // array.
                var behavior = DevExpress.Utils.Behaviors.Behavior.Create(typeof(ScrollAnnotationsBehavior), typeof(DataGridView), ScrollAnnotationType.Errors);
                manager.SetBehaviors(grid, new[] { behavior });

                var converter = TypeDescriptor.GetConverter(behavior);
                Assert.IsType<BehaviorTypeConverter>(converter);
                // The descriptor is invoked to check that the call it describes rebuilds the same
                // behavior.
                var made = (DevExpress.Utils.Behaviors.Behavior)((InstanceDescriptor)converter.ConvertTo(behavior, typeof(InstanceDescriptor))).Invoke();
                Assert.Equal(new object[] { typeof(ScrollAnnotationsBehavior), typeof(DataGridView), new object[] { ScrollAnnotationType.Errors } }, made.GetSerializerParameters());
                // An int destination is refused with NotSupportedException.
                Assert.Throws<NotSupportedException>(() => converter.ConvertTo(behavior, typeof(int)));

                var context = host.Context(manager, "Behaviors");
                // The collection is shown as its element type and its count.
                Assert.Equal("Behavior[1]", ToText(context, manager.GetAllBehaviors()));
                var rows = context.PropertyDescriptor.Converter.GetProperties(context, manager.GetAllBehaviors());
                // Each attached behavior gets one sub-property, named from the behavior type
                // without its Behavior suffix plus the target's site name: here
                // ScrollAnnotations-dataGridView1.
                Assert.Equal("ScrollAnnotations-dataGridView1", rows.Cast<PropertyDescriptor>().Single().Name);
            }
        }

        [Fact]
        public void ABehaviorWrapperShowsItsSettingsAndNamesItsTargetOrNone()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var manager = (BehaviorManager)host.Add(typeof(BehaviorManager));
                var grid = host.Add(typeof(DataGridView));
                var list = host.Add(typeof(ListBox));
                // A button is added too, but the target list below holds only the grid and the
                // list box.
                host.Add(typeof(Button));
                var wrapper = new BehaviorWrapper(typeof(ScrollAnnotationsBehavior), new ScrollAnnotationsBehaviorProperties(), grid, true, manager, true, new BehaviorCollectionEditor(typeof(DevExpress.Utils.Behaviors.Behavior[])));

                Assert.IsType<BehaviorWrapperTypeConverter>(TypeDescriptor.GetConverter(wrapper));
                // The wrapper expands into exactly these two properties, in this order.
                Assert.Equal(new[] { "Annotations", "Target" }, TypeDescriptor.GetConverter(wrapper).GetProperties(wrapper).Cast<PropertyDescriptor>().Select(p => p.Name));
                // Passing the manager, which is not a wrapper, to string conversion throws.
                Assert.Throws<NotSupportedException>(() => TypeDescriptor.GetConverter(wrapper).ConvertTo(manager, typeof(string)));

                var context = host.Context(wrapper, "Target");
                Assert.Equal(new[] { "dataGridView1", "listBox1" }, Values(context));
                Assert.Same(list, FromText(context, "listBox1"));
                // The None text and an unknown name both give null, and null is shown as None.
                Assert.Null(FromText(context, "None"));
                Assert.Null(FromText(context, "noSuchControl"));
                Assert.Equal("None", ToText(context, null));
                Assert.Equal("dataGridView1", ToText(context, grid));
            }
        }

        [Fact]
        public void AFilterIsShownWithTheColumnsCaptionsAndTakesNoText()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var view = (DevExpress.XtraGrid.Views.Grid.GridView)host.Add(typeof(DevExpress.XtraGrid.Views.Grid.GridView));
                view.Columns.Add(new DevExpress.XtraGrid.Columns.GridColumn { FieldName = "CustomerName", Caption = "Customer" });
                view.Columns.Add(new DevExpress.XtraGrid.Columns.GridColumn { FieldName = "Qty" });
                var context = host.Context(view, "RowCriteria");

                // A field name in the criteria is shown as its column's caption where one is set:
                // CustomerName becomes Customer, while Qty, which has no caption, keeps its field
                // name.
                view.RowCriteria = CriteriaOperator.Parse("[CustomerName] = 'Ann' And [Qty] > 2");
                Assert.Equal("[Customer] = 'Ann' And [Qty] > 2", ToText(context, view.RowCriteria));
                view.RowCriteria = CriteriaOperator.Parse("[Qty] > 2");
                Assert.Equal("[Qty] > 2", ToText(context, view.RowCriteria));
                // The text is display-only, so converting text back throws.
                Assert.Throws<NotSupportedException>(() => FromText(context, "[Qty] > 3"));
            }
        }

        [Fact]
        public void AFlyoutPanelsOwnerIsAnyControlButAFlyoutPanel()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var flyout = (DevExpress.Utils.FlyoutPanel)host.Add(typeof(DevExpress.Utils.FlyoutPanel));
                // A second flyout panel, which must not be offered as an owner of the first.
                host.Add(typeof(DevExpress.Utils.FlyoutPanel));
                var button = host.Add(typeof(Button));
                var context = host.Context(flyout, "OwnerControl");

                // The designed form is offered along with the button, and neither flyout panel is
                // offered. The list is sorted before comparing because its order is not fixed by
                // the test.
                Assert.Equal(new[] { "(none)", "button1", "form1" }, Values(context).OrderBy(v => v));
                Assert.Same(button, FromText(context, "button1"));
                // A FlyoutPanel-typed property on a component that was never added to the host
                // still lists the host's flyout panels. Empty texts are filtered out before the
                // comparison.
                Assert.Equal(new[] { "(none)", "flyoutPanel1", "flyoutPanel2" }, Values(host.Context(new FlyoutHolder(), "Flyout")).Where(v => v != "").OrderBy(v => v));
            }
        }

        [Fact]
        public void MaskManagersAreListedByTheirConstructorsAndAnUnknownNameIsNone()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var edit = (DevExpress.XtraEditors.TextEdit)host.Add(typeof(DevExpress.XtraEditors.TextEdit));
                // The property is reached by a dotted path through Properties and MaskSettings.
                var context = host.Context(edit, "Properties.MaskSettings.MaskManager");

                var values = Values(context);
                Assert.Contains("DevExpress.Design.Tests.Model.PlainMaskManager", values);
                Assert.Contains("DevExpress.Design.Tests.Model.SignedMaskManager(Boolean)", values);
                // The (none) entry comes first, ahead of the mask managers.
                Assert.Equal("(none)", values[0]);
                // Converting a constructor's text yields the manager's TypeInfo, not an instance.
                var manager = (DevExpress.Data.Mask.MaskManager.TypeInfo)FromText(context, "DevExpress.Design.Tests.Model.SignedMaskManager(Boolean)");
                Assert.Equal(new[] { typeof(bool) }, manager.Constructor.GetParameters().Select(p => p.ParameterType));
                Assert.Null(FromText(context, "(none)"));
                Assert.Null(FromText(context, "NoSuchMaskManager"));
                // A value that is not a TypeInfo, here 5, is shown as (none).
                Assert.Equal("(none)", ToText(context, 5));
            }
        }

        [Fact]
        public void DocumentsListUserControlsOfTheProjectAndFormsOnlyUnderAnMdiParent()
        {
            using (var host = new ExampleHost(typeof(Model.MainWindow)))
            {
                var document = (DevExpress.XtraBars.Docking2010.Views.BaseDocument)host.Add(typeof(DevExpress.XtraBars.Docking2010.Views.BaseDocument));
                var context = host.Context(document, "ControlType");

                Assert.Equal(new[] { "(none)", "OrderDocument", "SealedDocument" }, Values(context));
                // Giving the document a manager whose MdiParent is set adds the project's forms,
                // such as ReportWindow, to the list.
                document.Manager = new DevExpress.XtraBars.Docking2010.Views.DocumentManager { MdiParent = new Form() };
                Assert.Contains("ReportWindow", Values(context));
                Assert.Equal(typeof(Model.ReportWindow), FromText(context, "ReportWindow"));
                // ThrowsAny also accepts a subclass of NotSupportedException.
                Assert.ThrowsAny<NotSupportedException>(() => FromText(context, "DraftDocument"));
            }
        }

        [Fact]
        public void AModelTypeIsAModelNamespacesClassAndAnUnknownNameIsRefused()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var filtering = host.Add(typeof(DevExpress.Utils.Filtering.FilteringUIContext));
                var context = host.Context(filtering, "ModelType");

                var values = Values(context);
                Assert.Contains("DevExpress.Design.Tests.Model.Customer", values);
                // CustomerViewModel, and ConverterTests from another namespace, are both expected
                // to be absent.
                Assert.DoesNotContain("DevExpress.Design.Tests.Model.CustomerViewModel", values);
                Assert.DoesNotContain("DevExpress.Design.Tests.ConverterTests", values);
                Assert.Equal(typeof(Model.Customer), FromText(context, "DevExpress.Design.Tests.Model.Customer"));
                // (none) gives null. Unlike the mask-manager converter, an unknown name throws
                // FormatException instead of giving null.
                Assert.Null(FromText(context, "(none)"));
                Assert.Throws<FormatException>(() => FromText(context, "DevExpress.Design.Tests.Model.Supplier"));
            }
        }

        [Fact]
        public void AVirtualSourcesSmartTagTakesARowTypeByNameAndRefusesAnUnknownName()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (DevExpress.Data.VirtualServerModeSource)host.Add(typeof(DevExpress.Data.VirtualServerModeSource));
                // The designer's action list of the known type, whose RowType property converter
                // is tested.
                var list = host.ActionLists(source).Cast<System.ComponentModel.Design.DesignerActionList>().OfType<VirtualServerModeSourceDesigner.VirtualServerModeSourceActionList>().Single();

                var context = host.Context(list, "RowType");
                Assert.Contains("DevExpress.Design.Tests.Model.Customer", Values(context));
                Assert.Equal(typeof(Model.Customer), FromText(context, "DevExpress.Design.Tests.Model.Customer"));
                Assert.Equal("DevExpress.Design.Tests.Model.Customer", ToText(context, typeof(Model.Customer)));
                // A short name that matches no type is refused with FormatException.
                Assert.Throws<FormatException>(() => FromText(context, "Supplier"));
            }
        }

        /// <summary>A component of our own with a property of a flyout panel's type.</summary>
        class FlyoutHolder : Component
        {
            /// <summary>
            /// A FlyoutPanel-typed property whose converter the flyout test lists.
            /// </summary>
            public DevExpress.Utils.FlyoutPanel Flyout { get; set; }
        }
    }
}
