/*
 * Checks, on an ExampleHost surface rooted in a Form, what the DevExpress designers do for
 * components placed on it: which designer class each component gets, what a smart-tag action or a
 * designer property writes back, and how selection rules and toolbox filtering follow component
 * state. Each test makes its own host in a using block and adds components through host.Add. It
 * reaches their designers and action lists through host.Designer and host.ActionLists. Steps that
 * open a dialog go through DialogSteps.Answer, which runs the opening action and answers each
 * modal dialog from its own message loop.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Runtime.Serialization;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DesignerExample;
using DevExpress.Utils.Animation;
using DevExpress.Utils.Behavior.Design;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Behaviors.Common;
using DevExpress.Utils.Design;
using DevExpress.XtraEditors;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>The designers of the components and panels created on the design surface.</summary>
    public class DesignerTests
    {
        [Fact]
        public void EditTransitionsOfTheTransitionManagersSmartTagChangesItsTransitions()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                // The manager is created through the host so that it has a designer. Single fails
                // the test if the smart tag offers no transition action list, or more than one.
                var manager = (TransitionManager)host.Add(typeof(TransitionManager));
                var list = host.ActionLists(manager).OfType<TransitionControlDesignerActionList>().Single();

                // The answer runs inside the transitions editor opened by EditTransitions: two
                // additions and one removal leave one transition. The OK click commits it, and the
                // Single assert after the dialog expects exactly that one.
                DialogSteps.Answer(list.EditTransitions, form =>
                {
                    DialogSteps.Find<Button>(form, "Add").PerformClick();
                    DialogSteps.Find<Button>(form, "Add").PerformClick();
                    DialogSteps.Find<Button>(form, "Remove").PerformClick();
                    DialogSteps.Find<Button>(form, "OK").PerformClick();
                });

                Assert.Single(manager.Transitions);
            }
        }

        /// <summary>
        /// Each row pairs a component type with the full name of the designer class expected for
        /// it. The names are compared as strings, so the test needs no reference to the designer
        /// types.
        /// </summary>
        [Theory]
        [InlineData(typeof(StyleController), "DevExpress.XtraEditors.Design.StyleControllerDesigner")]
        [InlineData(typeof(DevExpress.Utils.ToolTipController), "DevExpress.Utils.Design.ToolTipControllerDesigner")]
        [InlineData(typeof(TransitionManager), "DevExpress.Utils.Design.TransitionManagerDesigner")]
        [InlineData(typeof(BehaviorManager), "DevExpress.Utils.Behavior.Design.BehaviorManagerDesigner")]
        [InlineData(typeof(SidePanel), "DevExpress.XtraEditors.Design.SidePanelDesigner")]
        [InlineData(typeof(SeparatorControl), "DevExpress.XtraEditors.Design.SeparatorControlDesigner")]
        [InlineData(typeof(GroupControl), "DevExpress.XtraEditors.Design.GroupDesigner")]
        public void AComponentCreatedOnTheSurfaceGetsIts006Designer(Type component, string designer)
        {
            // Only the full name of the runtime type of the designer found for the created
            // instance is compared.
            using (var host = new ExampleHost(typeof(Form)))
                Assert.Equal(designer, host.Designer(host.Add(component)).GetType().FullName);
        }

        [Fact]
        public void TheBehaviorsTheEditorGivesTheManagerAreAttachedAndThoseWithoutATargetDropped()
        {
            // Edit Behaviors opens the behaviors' collection editor on the designer's Behaviors property; what the
            // editor commits is set through that property.
            using (var host = new ExampleHost(typeof(Form)))
            {
                var manager = (BehaviorManager)host.Add(typeof(BehaviorManager));
                var form = (Form)host.Host.RootComponent;
                // The descriptor comes from TypeDescriptor for the sited manager, so SetValue goes
                // through the designer's Behaviors property rather than any member of the manager.
                var behaviors = TypeDescriptor.GetProperties(manager)["Behaviors"];
                // There are two wrappers: a persistence behavior targeting the form with file
                // storage, and a scroll-annotations behavior whose target is null. The asserts
                // below expect only the first to end up attached.
                var wrappers = new[]
                {
                    new BehaviorWrapper(typeof(PersistenceBehavior), new PersistenceBehaviorProperties { Storage = Storage.File }, form, true, manager, true, null),
                    new BehaviorWrapper(typeof(ScrollAnnotationsBehavior), new ScrollAnnotationsBehaviorProperties(), null, true, manager, true, null),
                };

                behaviors.SetValue(manager, wrappers);

                // Assert.Single both checks that the wrapper without a target was dropped and
                // returns the one behavior that remains.
                var attached = Assert.Single(manager.GetAllBehaviors());
                Assert.IsType<PersistenceBehavior>(attached);
                Assert.Same(form, manager.GetAttachedComponent(attached));
                // The attached behavior reports the target's type, Form, as its source type.
                Assert.Equal(typeof(Form), attached.SourceType);
                // Index 2 of the serializer parameters must hold an object array containing
                // Storage.File, which shows the properties object given to the wrapper was carried
                // into the behavior.
                Assert.Contains(Storage.File, (object[])attached.GetSerializerParameters()[2]);

                // A control taken off the surface takes its behaviors with it.
                var list = host.Add(typeof(ListBox));
                // The list box gets a behavior of its own straight through the manager, so two
                // behaviors are registered before the list box is destroyed.
                manager.SetBehaviors(list, new[] { DevExpress.Utils.Behaviors.Behavior.Create(typeof(ScrollAnnotationsBehavior), typeof(ListBox)) });
                // After DestroyComponent the manager must be back to one behavior, and it must be
                // the same persistence instance as before, not a new one.
                host.Host.DestroyComponent(list);
                Assert.Same(attached, Assert.Single(manager.GetAllBehaviors()));
            }
        }

        [Fact]
        public void AnAutoSizedSeparatorLosesTheSizingHandlesOfItsThickness()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var separator = (SeparatorControl)host.Add(typeof(SeparatorControl));
                var designer = (ControlDesigner)host.Designer(separator);
                // The rules are captured before AutoSizeMode is set, as the baseline from which
                // the two checks below strip flags.
                var rules = designer.SelectionRules;

                // With auto-size on, a horizontal line's thickness is its height, so the top and
                // bottom handles must go while every other captured rule stays.
                separator.AutoSizeMode = true;
                separator.LineOrientation = LineOrientation.Horizontal;
                Assert.Equal(rules & ~(SelectionRules.TopSizeable | SelectionRules.BottomSizeable), designer.SelectionRules);
                // Switching to vertical moves the thickness to the width: the left and right
                // handles go instead, and the top and bottom ones come back.
                separator.LineOrientation = LineOrientation.Vertical;
                Assert.Equal(rules & ~(SelectionRules.LeftSizeable | SelectionRules.RightSizeable), designer.SelectionRules);
            }
        }

        [Fact]
        public void TheUserControlsDocumentDesignerSizesItsClientAreaAndRefusesFormsAndMainMenus()
        {
            // Mono leaves out AutoResizeHandles, which the designer's constructor sets (README): the designer is made
            // past its constructor and initialized on a user control of the surface.
            using (var host = new ExampleHost(typeof(Form)))
            {
                // Fixed3D gives the control a border, so its Size and ClientSize differ, which the
                // NotEqual assert below relies on.
                var control = (XtraUserControl)host.Add(typeof(XtraUserControl));
                control.BorderStyle = BorderStyle.Fixed3D;
                var designer = (XtraUserControlDocumentDesigner)FormatterServices.GetUninitializedObject(typeof(XtraUserControlDocumentDesigner));
                GC.SuppressFinalize(designer); // (the fields its constructors would set stay empty)
                ((IDesigner)designer).Initialize(control);
                // The table starts with the control's own Size descriptor. After
                // PreFilterProperties the entry under Size is the designer's, which is why
                // SetValue below is given the designer as its component.
                var properties = new Hashtable { ["Size"] = TypeDescriptor.GetProperties(control)["Size"] };
                ((IDesignerFilter)designer).PreFilterProperties(properties);

                ((PropertyDescriptor)properties["Size"]).SetValue(designer, new Size(300, 200));

                // The 300x200 set through the designer lands on the client area, and the outer
                // Size is larger by the border.
                Assert.Equal(new Size(300, 200), control.ClientSize);
                Assert.NotEqual(control.Size, control.ClientSize);
                // As a toolbox user, the designer must accept an ordinary Button but refuse an
                // XtraForm and a MainMenu.
                var tools = (IToolboxUser)designer;
                Assert.True(tools.GetToolSupported(new ToolboxItem(typeof(Button))));
                Assert.False(tools.GetToolSupported(new ToolboxItem(typeof(XtraForm))));
                Assert.False(tools.GetToolSupported(new ToolboxItem(typeof(MainMenu))));
            }
        }
    }
}
