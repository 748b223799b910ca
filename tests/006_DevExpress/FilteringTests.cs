/*
 * Drives the filtering-model configurator without its window. Each test builds the configurator
 * context for a component on an ExampleHost surface, sets on it what the pages would set, and
 * hands it to the platform's configuration service through Finish. The static constructor runs the
 * wizard's and the window's type initializers before any test, so whatever they set up is in place
 * when Finish resolves that service. The asserts read the component back, build a fresh context
 * from it, and count committed designer transactions to tell a real change from none.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DesignerExample;
using DevExpress.Design.Filtering.Services;
using DevExpress.Design.Filtering.Services.Win;
using DevExpress.Design.Filtering.UI;
using DevExpress.Design.UI;
using DevExpress.Utils.Filtering;
using Xunit;

namespace DevExpress.Design.Tests
{
    /// <summary>
    /// The filtering-model configurator: FilteringModelWizard.Run registers the platform's services and opens
    /// FilteringModelConfiguratorWindow, a WPF window Mono cannot load, over the context CreateContext makes; the model
    /// type page sets the context's ModelType, the metric pages its custom attributes, and OK configures the component.
    /// </summary>
    public class FilteringTests
    {
        /// <summary>
        /// Code declares its own Display name and Rate declares none, which lets the tests tell
        /// attributes the model declares from ones added in the configurator.
        /// </summary>
        public class Crane
        {
            [Display(Name = "Code")]
            public string Code { get; set; }
            public decimal Rate { get; set; }
        }

        /// <summary>
        /// RunClassConstructor forces each type initializer to run once, before any test resolves
        /// services. It does nothing if the initializer has already run.
        /// </summary>
        static FilteringTests()
        {
            RuntimeHelpers.RunClassConstructor(typeof(FilteringModelWizard).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(FilteringModelConfiguratorWindow).TypeHandle);
        }

        /// <summary>
        /// Finish stands in for OK: the resolved service writes the context to the component
        /// through the host, and that is where the counted transactions come from.
        /// </summary>
        static void Finish(ExampleHost host, IFilteringModelConfiguratorContext context)
            => Platform.ServiceContainer.Resolve<IFilteringModelConfigurationService>().Configure(host, context);

        [Fact]
        public void TheConfiguratorWritesTheChosenModelTypeAndTheEditedMetricsToTheComponent()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var filtering = (FilteringUIContext)host.Add(typeof(FilteringUIContext));
                var context = FilteringModelConfiguratorWindow.CreateContext(filtering);
                // A freshly added component has no model type, so the context built from it starts
                // with none.
                Assert.Null(context.ModelType);
                context.ModelType = new TypeInfo(typeof(Crane));
                // Rate gets a Display name the model lacks, while Code is given the same name
                // Crane already declares, so only Rate's attribute should be stored.
                context.CustomAttributes = new[] {
                    context.MetricAttributesFactory.Create("Rate", typeof(decimal), new Attribute[] { new DisplayAttribute { Name = "Day rate" } }),
                    context.MetricAttributesFactory.Create("Code", typeof(string), new Attribute[] { new DisplayAttribute { Name = "Code" } })
                };
                Finish(host, context);

                Assert.Equal(typeof(Crane), filtering.ModelType);
                // Both paths are stored in the order given, even though Code keeps no attributes
                // of its own.
                Assert.Equal(new[] { "Rate", "Code" }, filtering.CustomMetricAttributes.Select(e => e.Path));
                Assert.Equal("Day rate", ((DisplayAttribute)filtering.CustomMetricAttributes[0].Attributes.Single().Attribute).Name);
                Assert.Null(filtering.CustomMetricAttributes[1].Attributes); // the same as the model declares: nothing to keep

                // A second context built from the component reads the stored values back: the
                // model type by name, both paths, and Rate's Display name.
                var again = FilteringModelConfiguratorWindow.CreateContext(filtering);
                Assert.Equal("Crane", again.ModelType.Name);
                Assert.Equal(new[] { "Rate", "Code" }, again.CustomAttributes.Select(a => a.Path));
                Assert.Equal("Day rate", again.CustomAttributes.First().OfType<DisplayAttribute>().Single().Name);
            }
        }

        [Fact]
        public void NoCustomAttributesFromTheContextClearTheStoredOnesInACommittedChange()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var filtering = (FilteringUIContext)host.Add(typeof(FilteringUIContext));
                var context = FilteringModelConfiguratorWindow.CreateContext(filtering);
                context.ModelType = new TypeInfo(typeof(Crane));
                context.CustomAttributes = new[] { context.MetricAttributesFactory.Create("Rate", typeof(decimal), new Attribute[] { new DisplayAttribute { Name = "Day rate" } }) };
                Finish(host, context);
                Assert.Single(filtering.CustomMetricAttributes);

                // Only committed transactions are counted, and the handler is attached after the
                // first Finish, so it sees the second change alone.
                int changes = 0;
                host.Host.TransactionClosed += (s, e) => { if (e.TransactionCommitted) changes++; };
                context = FilteringModelConfiguratorWindow.CreateContext(filtering);
                // Null custom attributes on a context built from the component count as a change:
                // the one stored entry must be cleared in exactly one committed transaction.
                context.CustomAttributes = null;
                Finish(host, context);
                Assert.Equal(1, changes);
                Assert.Empty(filtering.CustomMetricAttributes);
            }
        }

        [Fact]
        public void NothingChangedLeavesTheComponentAndAnotherComponentIsNotWritten()
        {
            using (var host = new ExampleHost(typeof(Form)))
            {
                var filtering = (FilteringUIContext)host.Add(typeof(FilteringUIContext));
                // ModelType is set directly, outside any transaction, so the context built next
                // matches the component and Finish has nothing to write.
                filtering.ModelType = typeof(Crane);
                int changes = 0;
                host.Host.TransactionClosed += (s, e) => { if (e.TransactionCommitted) changes++; };
                Finish(host, FilteringModelConfiguratorWindow.CreateContext(filtering));
                Assert.Equal(0, changes);

                // A BindingSource is no FilteringUIContext, so even with a model type chosen, its
                // context must produce no committed transaction.
                var other = host.Add(typeof(BindingSource));
                var context = FilteringModelConfiguratorWindow.CreateContext(other);
                context.ModelType = new TypeInfo(typeof(Crane));
                Finish(host, context);
                Assert.Equal(0, changes);
            }
        }
    }
}
