/*
 * Exercises the TablePanel and StackPanel design-time pieces at two levels. Through an
 * ExampleHost, designers, action lists and component change notifications take part; on a bare
 * panel built by Panel, menus and the selection controller work with no host. Panel and Fill give
 * each test the same 200 x 120 grid, so the pixel points and the row and column indexes below come
 * from that layout. Private designer steps are called through reflection, so renaming them breaks
 * these tests at run time rather than at compile time.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DesignerExample;
using DevExpress.Utils.Design;
using DevExpress.Utils.Layout;
using DevExpress.Utils.Menu;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>The TablePanel and StackPanel designers, their smart tags, menus and hit tests.</summary>
    public class TablePanelTests
    {
        [Fact]
        public void ANewTablePanelGetsTwoRowsAndColumnsAndItsSmartTagAddsMore()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var panel = (TablePanel)host.Add(typeof(TablePanel));
                // Also checks that the host gave the panel the TablePanel designer.
                var designer = Assert.IsType<TablePanelDesigner>(host.Designer(panel));
                // Subscribed before the setup step, so the member names recorded include the
                // changes of setup as well as those of the two calls below.
                var changed = new List<string>();
                ((IComponentChangeService)host.GetService(typeof(IComponentChangeService))).ComponentChanged += (s, e) => changed.Add(e.Member.Name);
                // InitializeNewComponent stops in Mono's base designer (README): its own step is called as it would be.
                typeof(TablePanelDesigner).GetMethod("SetupLayoutPanel", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(designer, null);
                var list = host.ActionLists(panel).OfType<TablePanelActionList>().Single();

                // Each call goes through the smart tag list, as the panel's action items would.
                list.AddRow();
                list.AddColumn();

                Assert.Equal(new[] { "Absolute 26", "Absolute 26", "Absolute 26" }, panel.Rows.Cast<object>().Select(r => r.ToString()));
                Assert.Equal(new[] { "Relative 5", "Relative 55", "Relative 50" }, panel.Columns.Cast<object>().Select(c => c.ToString()));
                Assert.Equal(new[] { "Rows", "Columns", "Rows", "Columns" }, changed);
            }
        }

        [Fact]
        public void ThePanelsAppearanceExpandsToItsOwnPropertiesInTheDesignersPropertyGrid()
        {
            using (var host = new ExampleHost(typeof(Form)))
            using (var form = new Form())
            {
                // The grid is placed on a form that is shown before its appearance entry is read.
                var grid = host.PropertyGrid(host.Add(typeof(TablePanel)));
                form.Controls.Add(grid);
                form.Show();

                Assert.Equal(new[] { typeof(DevExpress.Utils.AppearanceObject) }, DialogSteps.AppearanceEntry(grid));
            }
        }

        [Fact]
        public void TheRowMenuSetsTheRowsStyleAndDeletesItButNeverTheLastRow()
        {
            // The menu a right click on a row's drag glyph opens (the glyph needs BehaviorService: README).
            var panel = Panel();
            // The menu for the first row of the computed layout; its single checked style item
            // reflects that row's current style.
            var menu = TablePanelMenuFactory.Create(panel, new TablePanelRowSelection(panel.CalculateLayout().Grid.GetRow(0)));
            Assert.Equal("Absolute Size", menu.Items.OfType<DXMenuCheckItem>().Single(i => i.Checked).Caption);

            // Both clicks act on row 0, so the row that remains is the untouched second one, still
            // Absolute.
            Item(menu, "Relative Size").PerformClick();
            Item(menu, "Delete Row").PerformClick();

            var row = Assert.Single(panel.Rows.Cast<TablePanelRow>());
            Assert.Equal(TablePanelEntityStyle.Absolute, row.Style);
            // With only one row left, Delete Row is still in the menu but disabled.
            var last = TablePanelMenuFactory.Create(panel, new TablePanelRowSelection(panel.CalculateLayout().Grid.GetRow(0)));
            Assert.False(Item(last, "Delete Row").Enabled);
            // A menu needs a row or a column selection; the null selection is rejected with
            // ArgumentException.
            Assert.Throws<ArgumentException>(() => TablePanelMenuFactory.Create(panel, TablePanelNullSelection.Instance));
        }

        [Fact]
        public void TheColumnMenuDeletesTheColumnItWasOpenedFor()
        {
            var panel = Panel();
            // Marks the second column so the survivor can be told apart: deleting column 0 must
            // leave the Separator column.
            panel.Columns[1].Style = TablePanelEntityStyle.Separator;
            var menu = TablePanelMenuFactory.Create(panel, new TablePanelColumnSelection(panel.CalculateLayout().Grid.GetColumn(0)));

            Item(menu, "Delete Column").PerformClick();

            Assert.Equal(TablePanelEntityStyle.Separator, Assert.Single(panel.Columns.Cast<TablePanelColumn>()).Style);
        }

        [Fact]
        public void HoveringNearACellsSideSelectsItsColumnOrRowAndTellsTheDesignerOnlyOfAChange()
        {
            var owner = new Owner(Panel());
            var controller = new TablePanelSelectionController(owner);

            // Columns split the 200 width at about x=100 and rows meet at y=60, so (110, 30) lies
            // 10 pixels inside column 1's left side and selects that column.
            controller.OnMouseHover(new Point(110, 30));
            Assert.Equal(1, ((TablePanelColumnSelection)controller.Selection).Column.Index);
            // Still beside the same column side, so the selection does not change and the owner is
            // not told again.
            controller.OnMouseHover(new Point(115, 40));
            Assert.Equal(1, owner.Updates);
            // (50, 115) lies 5 pixels above row 1's bottom side and selects row 1, the second
            // update.
            controller.OnMouseHover(new Point(50, 115));
            Assert.Equal(1, ((TablePanelRowSelection)controller.Selection).Row.Index);
            // (50, 30) is inside the first cell, away from its sides: the selection clears, and
            // that change is the third update.
            controller.OnMouseHover(new Point(50, 30));
            Assert.False(controller.AnySelection);
            Assert.Equal(3, owner.Updates);
        }

        [Fact]
        public void AControlFromTheToolboxTakesTheFreeCellUnderItButNotOneASpanCovers()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var panel = (TablePanel)host.Add(typeof(TablePanel));
                // The same 2 x 2 grid on a panel in the host; the label then covers row 0 across
                // both columns.
                Fill(panel);
                var label = new Label();
                panel.Controls.Add(label);
                panel.SetCell(label, 0, 0);
                panel.SetColumnSpan(label, 2);

                // (110, 10) falls in row 0, column 1, a cell the label's span covers, so the
                // button is added but unassigned; (110, 70) falls in the free cell at row 1,
                // column 1.
                CreateTool(host.Designer(panel), typeof(Button), new Point(110, 10));
                CreateTool(host.Designer(panel), typeof(CheckBox), new Point(110, 70));

                Assert.False(panel.IsControlAssigned(panel.Controls.OfType<Button>().Single()));
                var check = panel.Controls.OfType<CheckBox>().Single();
                Assert.Equal(new[] { 1, 1 }, new[] { panel.GetRow(check), panel.GetColumn(check) });
            }
        }

        [Fact]
        public void TheStackPanelsSmartTagDocksItAndReadsItsDirection()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var panel = (StackPanel)host.Add(typeof(StackPanel));
                Assert.IsType<StackPanelDesigner>(host.Designer(panel));
                var list = host.ActionLists(panel).OfType<StackPanelActionList>().Single();
                // Set on the panel and read back through the list, so the list reports the panel's
                // own value.
                panel.LayoutDirection = StackPanelLayoutDirection.BottomUp;

                // Set through the list, so these values must reach the panel.
                list.Dock = DockStyle.Fill;
                list.AutoSize = true;

                Assert.Equal(DockStyle.Fill, panel.Dock);
                Assert.True(panel.AutoSize);
                Assert.Equal(StackPanelLayoutDirection.BottomUp, list.LayoutDirection);
            }
        }

        /// <summary>A 200 x 120 panel of two absolute rows of 60 and two relative columns of the same weight.</summary>
        static TablePanel Panel() => Fill(new TablePanel());

        /// <summary>
        /// Two 60-pixel absolute rows fill the 120 height, and two relative columns of weight 50
        /// split the 200 width evenly.
        /// </summary>
        static TablePanel Fill(TablePanel panel)
        {
            panel.Size = new Size(200, 120);
            panel.Rows.Add(new TablePanelRow(TablePanelEntityStyle.Absolute, 60));
            panel.Rows.Add(new TablePanelRow(TablePanelEntityStyle.Absolute, 60));
            panel.Columns.Add(new TablePanelColumn(TablePanelEntityStyle.Relative, 50));
            panel.Columns.Add(new TablePanelColumn(TablePanelEntityStyle.Relative, 50));
            return panel;
        }

        /// <summary>
        /// Single throws if no item or more than one item has the caption.
        /// </summary>
        static DXMenuItem Item(DXPopupMenu menu, string caption) => menu.Items.Single(i => i.Caption == caption);

        /// <summary>A drop from the toolbox at a point of the panel, below the drag and drop that needs BehaviorService.</summary>
        static void CreateTool(IDesigner designer, Type type, Point location) =>
            typeof(ParentControlDesigner).GetMethod("CreateTool", BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(ToolboxItem), typeof(Point) }, null)
                .Invoke(designer, new object[] { new ToolboxItem(type), location });

        /// <summary>The designer's part the selection controller talks to.</summary>
        sealed class Owner : ITablePanelSelectionControllerOwner
        {
            public Owner(TablePanel panel) { LayoutPanel = panel; }
            /// <summary>
            /// The panel whose computed layout the controller hit-tests.
            /// </summary>
            public TablePanel LayoutPanel { get; }
            public int Updates { get; private set; }
            /// <summary>
            /// Counts calls so a test can check that the controller notifies the owner only when
            /// the selection changes.
            /// </summary>
            public void UpdateDesignerSelection() => Updates++;
        }
    }
}
