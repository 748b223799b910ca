/*
 * Drives the designer features of the data-source components through an ExampleHost. Smart-tag
 * properties are set with SetSmartTag and smart-tag items are listed with Items. Property editors
 * are opened with host.Edit, while DialogSteps.Answer acts on the form they show. Hire is the
 * element type the key and property editors read. Two tests call the wizard's view model and
 * configuration service directly, and two create throwaway project folders for the
 * connection-strings provider, closing and deleting them in finally blocks.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Data;
using DevExpress.Data.Linq;
using DevExpress.Data.ODataLinq;
using DevExpress.Design.DataAccess;
using DevExpress.Design.DataAccess.UI;
using DevExpress.Design.DataAccess.UI.WizardPages.Helpers;
using DevExpress.Design.UI;
using DevExpress.Utils.Design.NetCore;
using Ide = DevExpress.VisualStudioInterop.Base.VisualStudioInterop;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>The data-source designers: their smart tags and the KeyExpression / PropertyName editors.</summary>
    public class DataSourceTests
    {
        /// <summary>
        /// The element type used throughout. Id, Code and Rate are offered as key names, while
        /// Notes, a list, is not.
        /// </summary>
        public class Hire
        {
            public int Id { get; set; }
            public string Code { get; set; }
            public decimal Rate { get; set; }
            public List<string> Notes { get; set; }
        }

        [Fact]
        public void TheKeyExpressionDropDownListsTheElementTypesPropertiesAndTheChoiceBecomesTheKey()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (LinqServerModeSource)host.Add(typeof(LinqServerModeSource));
                SetSmartTag(host, source, "ElementType", typeof(Hire));
                string[] offered = null;
                // The callback acts on the form the edit shows. Closing the drop-down ends the
                // edit, so the checked names are written back to KeyExpression.
                DialogSteps.Answer(() => host.Edit(source, "KeyExpression"), form =>
                {
                    var list = DialogSteps.Find<CheckedListBox>(form);
                    offered = list.Items.Cast<string>().ToArray();
                    list.SetItemChecked(list.Items.IndexOf("Id"), true);
                    list.SetItemChecked(list.Items.IndexOf("Rate"), true);
                    host.CloseDropDown();
                });

                Assert.Equal(typeof(Hire), source.ElementType);
                // The offered names are sorted before comparing, because only the set is checked.
                Assert.Equal(new[] { "Code", "Id", "Rate" }, offered.OrderBy(n => n));
                // The checked names are joined with semicolons in list order.
                Assert.Equal("Id;Rate", source.KeyExpression);
            }
        }

        [Fact]
        public void TheInstantFeedbackKeyEditorReadsTheDesignTimeTypeAndKeepsOnlyTheNamesItOffers()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (LinqInstantFeedbackSource)host.Add(typeof(LinqInstantFeedbackSource));
                SetSmartTag(host, source, "ElementType", typeof(Hire));
                // An unknown name, an empty part and a list-typed property: only Code survives,
                // even though the drop-down is closed without any change.
                source.KeyExpression = "Code;Missing;;Notes";
                DialogSteps.Answer(() => host.Edit(source, "KeyExpression"), form => host.CloseDropDown());

                // On this source, the smart tag's ElementType is stored as DesignTimeElementType.
                Assert.Equal(typeof(Hire), source.DesignTimeElementType);
                Assert.Equal("Code", source.KeyExpression);
            }
        }

        [Fact]
        public void ODataSmartTagOffersPopulateOnceATypeIsSetAndClearsPropertiesOnlyWhenTheUserAgrees()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (ODataServerModeSource)host.Add(typeof(ODataServerModeSource));
                // Before a type is set, only these three items show, in this order.
                Assert.Equal(new[] { "ElementType", "KeyExpression", "EditProperties" }, Items(host, source));
                SetSmartTag(host, source, "ElementType", typeof(Hire));
                Assert.Contains("PopulateProperties", Items(host, source));
                // ClearProperties is hidden while Properties is empty and appears once it has a
                // value.
                Assert.DoesNotContain("ClearProperties", Items(host, source));

                source.Properties = "Id;Code";
                Assert.Contains("ClearProperties", Items(host, source));
                // Answering No leaves Properties unchanged. Answering Yes then empties it.
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, source, "ClearProperties"), form => DialogSteps.Find<Button>(form, "No").PerformClick());
                Assert.Equal("Id;Code", source.Properties);
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, source, "ClearProperties"), form => DialogSteps.Find<Button>(form, "Yes").PerformClick());
                Assert.Equal("", source.Properties);
            }
        }

        [Fact]
        public void RealTimeDisplayablePropertiesKeepTheirEntriesWhichTheEditorDoesNotLetBeRemoved()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var rows = (LinqServerModeSource)host.Add(typeof(LinqServerModeSource));
                // The real-time source reads its entries through the server-mode source, which
                // needs an element type.
                rows.ElementType = typeof(Hire);
                var source = (RealTimeSource)host.Add(typeof(RealTimeSource));
                source.DataSource = rows;
                source.DisplayableProperties = "Code;Rate";
                bool removable = true;
                DialogSteps.Answer(() => host.Edit(source, "DisplayableProperties"), form =>
                {
                    // Remove is disabled for the existing entries, which is what the final assert
                    // records.
                    removable = DialogSteps.Find<Button>(form, "Remove").Enabled;
                    DialogSteps.Find<Button>(form, "Add").PerformClick();
                    DialogSteps.Find<Button>(form, "OK").PerformClick();
                });

                Assert.False(removable);
                Assert.Equal("Code;;Rate", source.DisplayableProperties); // the new, unnamed entry keeps its place after the selected one
            }
        }

        [Fact]
        public void UnboundPropertiesAddedFromTheSmartTagAreNamedInTurn()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var source = (UnboundSource)host.Add(typeof(UnboundSource));
                DialogSteps.Answer(() => DialogSteps.RunSmartTagItem(host, source, "EditProperties"), form =>
                {
                    // Two clicks on Add give two new properties, numbered from zero.
                    DialogSteps.Find<Button>(form, "Add").PerformClick();
                    DialogSteps.Find<Button>(form, "Add").PerformClick();
                    DialogSteps.Find<Button>(form, "OK").PerformClick();
                });

                Assert.Equal(new[] { "Property0", "Property1" }, source.Properties.Select(p => p.Name));
            }
        }

        [Fact]
        public void ComparativeAndVirtualSmartTagsChangeTheirSources()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var comparative = (ComparativeSource)host.Add(typeof(ComparativeSource));
                var rows = host.Add(typeof(UnboundSource));
                // Both smart-tag settings go through the action list and land on the component.
                SetSmartTag(host, comparative, "DataSource", rows);
                SetSmartTag(host, comparative, "ShowValues", ShowValues.Differences);
                var virtualSource = (VirtualServerModeSource)host.Add(typeof(VirtualServerModeSource));
                // The virtual source takes its row type from the smart tag as well.
                SetSmartTag(host, virtualSource, "RowType", typeof(Hire));

                Assert.Same(rows, comparative.DataSource);
                Assert.Equal(ShowValues.Differences, comparative.ShowValues);
                Assert.Equal(typeof(Hire), virtualSource.RowType);
            }
        }

        [Fact]
        public void TheDataSourceWizardBuildsTheChosenSourcesSettingsAndBindsTheComponentToIt()
        {
            // DataSourceWizard.Run registers the platform's services and opens a WPF window (which Mono cannot load) over
            // these view models; Finish runs the configuration service.
            RuntimeHelpers.RunClassConstructor(typeof(DataSourceWizard).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(DataAccessConfiguratorWindow).TypeHandle);
            using (var host = new ExampleHost(typeof(Form)))
            {
                var binding = (BindingSource)host.Add(typeof(BindingSource));
                var rows = host.Add(typeof(UnboundSource));
                // The metadata loaded for BindingSource decides which technologies are offered.
                // Component is the binding source the configuration applies to.
                var context = new DataAccessConfiguratorContext(DataAccessMetadataLoader.Load(typeof(BindingSource), null, null)) { Component = binding };
                var steps = new DataAccessConfiguratorViewModel(host, context);
                // Choosing the UnboundSource technology selects the unbound source already on the
                // form as its item.
                steps.SelectedTechnology = steps.Technologies.Single(t => t.Name == "UnboundSource");

                Assert.Same(rows, ((IComponentDataAccessTechnologyInfoItem)steps.SelectedItem).Component);
                // The processing modes offered for this technology, in order.
                Assert.Equal(new[] { "DirectBinding", "SimpleBinding" }, steps.ProcessingModes.Select(m => m.GetCodeName().ToString()));
                Assert.Equal(new[] { "CustomBindingProperties", "RowCount", "ShowDesignData", "ShowCodeBehind" }, steps.Properties.Select(p => p.GetCodeName().ToString()));
                Assert.True(context.SettingsModel.IsValid);
                // Configuring with the resolved service binds the BindingSource to the chosen
                // component.
                Platform.ServiceContainer.Resolve<IDataAccessConfigurationService>().Configure(host, context);
                Assert.Same(rows, binding.DataSource);

                // Server mode is not among this technology's modes, so selecting it throws.
                Assert.Throws<NotSupportedException>(() => steps.SelectedProcessingMode = DataProcessingModes.ServerMode);
            }
        }

        [Fact]
        public void AConnectionStringAddedToAProjectWithoutSettingsMakesItsAppsettingsJson()
        {
            // Reading and writing the JSON goes through Newtonsoft.Json by reflection, whose enum-typed members Mono
            // will not bind to 006's own enums (README): here, the project side of adding a connection string.
            string folder = ProjectImageTests.NewProject(resx: false);
            var project = Ide.OpenFolder(folder);
            try
            {
                using (var host = new ExampleHost(typeof(Form)))
                {
                    var provider = new NetCoreConnectionStringsProvider(host);
                    // Without appsettings.json there is no config path, and looking up a
                    // connection throws.
                    Assert.Null(provider.GetConnectionConfigPath());
                    Assert.Throws<InvalidOperationException>(() => provider.GetConnectionStringInfo("Plant"));
                    // Adding the first connection string creates appsettings.json in the project
                    // folder.
                    provider.AddConnectionString("Plant", "Data Source=127.0.0.1;Initial Catalog=Plant");

                    string path = Path.Combine(folder, "appsettings.json");
                    Assert.Equal(path, provider.GetConnectionConfigPath());
                    // The new file is added to the project with its copy-to-output property set.
                    Assert.Equal(1u, project.ProjectItems.Item("appsettings.json").Properties.Item("CopyToOutputDirectory").Value);
                    Assert.Equal(new byte[] { 0xEF, 0xBB, 0xBF }, File.ReadAllBytes(path).Take(3));
                }
            }
            finally { Ide.CurrentDTE.CloseFolder(project); Directory.Delete(folder, true); }
        }

        [Fact]
        public void ConnectionStringsNeedAProjectAndAnAppsettingsJsonTheEditorMayChange()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                // A provider with no host reports an empty list instead of throwing.
                Assert.Empty(new NetCoreConnectionStringsProvider(null).GetConnections());
                // Adding throws InvalidOperationException while no project is open.
                Assert.Throws<InvalidOperationException>(() => new NetCoreConnectionStringsProvider(host).AddConnectionString("Plant", "Data Source=127.0.0.1"));

                string folder = ProjectImageTests.NewProject(resx: false);
                string path = Path.Combine(folder, "appsettings.json");
                File.WriteAllText(path, "{\n  \"ConnectionStrings\": { \"Plant\": \"Data Source=127.0.0.1\" }\n}");
                // A read-only appsettings.json makes adding fail with IOException. The finally
                // block clears the flag again before deleting the folder, because a read-only file
                // would stop Directory.Delete.
                File.SetAttributes(path, FileAttributes.ReadOnly);
                var project = Ide.OpenFolder(folder);
                try
                {
                    Assert.Throws<IOException>(() => new NetCoreConnectionStringsProvider(host).AddConnectionString("Cartage", "Data Source=127.0.0.1"));
                }
                finally { Ide.CurrentDTE.CloseFolder(project); File.SetAttributes(path, FileAttributes.Normal); Directory.Delete(folder, true); }
            }
        }

        /// <summary>A smart-tag property item set, as the smart-tag panel sets it.</summary>
        static void SetSmartTag(ExampleHost host, IComponent component, string member, object value)
        {
            // Takes the first action list that exposes a property with that name. Setting it
            // through its descriptor runs the list's own setter, which then updates the component.
            var list = host.ActionLists(component).Cast<DesignerActionList>().First(l => TypeDescriptor.GetProperties(l)[member] != null);
            TypeDescriptor.GetProperties(list)[member].SetValue(list, value);
        }

        /// <summary>
        /// Method and property items give their member names in the sorted order the panel shows
        /// them. Any other item kind gives null.
        /// </summary>
        static string[] Items(ExampleHost host, IComponent component)
            => host.ActionLists(component).Cast<DesignerActionList>().SelectMany(l => l.GetSortedActionItems().Cast<DesignerActionItem>())
                .Select(i => (i as DesignerActionMethodItem)?.MemberName ?? (i as DesignerActionPropertyItem)?.MemberName).ToArray();
    }
}
