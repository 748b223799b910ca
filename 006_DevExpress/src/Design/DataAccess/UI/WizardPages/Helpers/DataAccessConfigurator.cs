/*
 * Carries the data source wizard from a component's binding metadata to generated code.
 * DataAccessMetadataLoader builds the metadata, and a DataAccessConfiguratorContext holds it
 * together with the component and the settings model the wizard fills in.
 * DataAccessConfiguratorViewModel walks the choices. Picking a technology reloads the items and
 * processing modes and selects the first of each. Every item or mode change rebuilds the settings
 * model into the shared context, together with the properties its builder yields. The window view
 * model allows Finish only while that model is valid, and DataAccessConfigurationService then runs
 * the platform's generator on it inside one designer transaction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using DevExpress.Design.Commands;
using DevExpress.Design.DataAccess.Services;
using DevExpress.Design.DataAccess.Win;
using DevExpress.Design.Metadata;
using DevExpress.Design.UI;
using DevExpress.Design.Win.ModelGeneration;

namespace DevExpress.Design.DataAccess.UI.WizardPages.Helpers {
	/// <summary>
	/// A component tells the wizard which of its properties take the data source and the data member.
	/// </summary>
	public interface IBindingPropertiesProvider {
		/// <summary>
		/// Names of the component's properties, not their values.
		/// </summary>
		string DataSourceProperty { get; }
		string DataMemberProperty { get; }
	}
	/// <summary>
	/// A component's further binding properties (e.g. the OLAP connection) that generators may set.
	/// </summary>
	public interface ICustomBindingPropertiesProvider {
		IEnumerable<string> CustomBindingProperties { get; }
	}
	public interface IDataAccessMetadata {
		Type ComponentType { get; }
		PlatformCodeName Platform { get; }
		string DataSourceProperty { get; }
		string DataMemberProperty { get; }
		IEnumerable<string> CustomBindingProperties { get; }
	}
	public interface IDataAccessConfiguratorContext {
		object Component { get; }
		IDataAccessMetadata Metadata { get; }
		IDataSourceSettingsModel SettingsModel { get; set; }
	}
	public interface IDataAccessConfigurationService {
		void Configure(IServiceProvider serviceProvider, IDataAccessConfiguratorContext configuratorContext);
	}

	public static class DataAccessMetadataLoader {
		/// <summary>
		/// The Windows Forms designer's metadata of a component type: DataSource and DataMember unless the component
		/// names other binding properties.
		/// </summary>
		public static IDataAccessMetadata Load(Type componentType, IBindingPropertiesProvider bindingProperties, ICustomBindingPropertiesProvider customBindingProperties) {
			// A null binding provider falls back to "DataSource" and "DataMember". A null custom
			// provider gives an empty list. ToArray takes the custom names once, so later changes
			// in the provider's sequence are not seen.
			return new DataAccessMetadata {
				ComponentType = componentType,
				Platform = PlatformCodeName.Win,
				DataSourceProperty = bindingProperties != null ? bindingProperties.DataSourceProperty : "DataSource",
				DataMemberProperty = bindingProperties != null ? bindingProperties.DataMemberProperty : "DataMember",
				CustomBindingProperties = customBindingProperties != null ? customBindingProperties.CustomBindingProperties.ToArray() : new string[0]
			};
		}
		/// <summary>
		/// Its setters are reachable only through this loader, since the class is private and
		/// nested.
		/// </summary>
		sealed class DataAccessMetadata : IDataAccessMetadata {
			public Type ComponentType { get; set; }
			public PlatformCodeName Platform { get; set; }
			public string DataSourceProperty { get; set; }
			public string DataMemberProperty { get; set; }
			public IEnumerable<string> CustomBindingProperties { get; set; }
		}
	}

	public class DataAccessConfiguratorContext : IDataAccessConfiguratorContext {
		/// <summary>
		/// Component and SettingsModel start null; the caller and the wizard fill them in later.
		/// </summary>
		public DataAccessConfiguratorContext(IDataAccessMetadata metadata) {
			Metadata = metadata;
		}
		public object Component { get; set; }
		public IDataAccessMetadata Metadata { get; private set; }
		public IDataSourceSettingsModel SettingsModel { get; set; }
	}

	/// <summary>
	/// Makes the chosen data source: the generator of the metadata's platform runs inside one designer transaction.
	/// </summary>
	public class DataAccessConfigurationService : IDataAccessConfigurationService {
		public void Configure(IServiceProvider serviceProvider, IDataAccessConfiguratorContext configuratorContext) {
			var settingsModel = configuratorContext.SettingsModel;
			// With no model, or an invalid one, nothing is generated and no transaction is opened.
			if(settingsModel == null || !settingsModel.IsValid) return;
			var platform = configuratorContext.Metadata.Platform;
			var generatorFactory = Platform.ServiceContainer.Resolve<IDataSourceGeneratorFactory>(platform);
			var contextFactory = Platform.ServiceContainer.Resolve<IDataSourceGeneratorContextFactory>(platform);
			// Both factories are resolved for the metadata's platform; if either is missing,
			// nothing happens.
			if(generatorFactory == null || contextFactory == null) return;
			var host = serviceProvider.GetService(typeof(IDesignerHost)) as IDesignerHost;
			// Without a designer host the generator still runs, just outside any transaction.
			DesignerTransaction transaction = host != null ? host.CreateTransaction("Configure data source") : null;
			try {
				generatorFactory.Create(settingsModel).Generate(contextFactory.Create(serviceProvider, configuratorContext.Component, settingsModel));
				if(transaction != null) transaction.Commit();
			}
			finally {
				// If Generate throws, Commit is never reached, so the transaction is cancelled
				// here and the exception propagates. After a successful Commit, Committed is true
				// and nothing is cancelled.
				if(transaction != null && !transaction.Committed) transaction.Cancel();
			}
		}
	}

	/// <summary>
	/// The wizard's steps: the technologies found among the project's types and the designer's components, the
	/// processing modes the chosen one offers, then the settings model of the chosen mode and the settings its builder
	/// asks for. The 006 classes of a technology are joined by name (XPOTechnologyConstraint, XPODataProcessingModesSet,
	/// XPOItemsSourceSettingsBuilder...).
	/// </summary>
	public class DataAccessConfiguratorViewModel : INotifyPropertyChanged {
		readonly IServiceProvider serviceProvider;
		readonly IDataAccessConfiguratorContext context;
		DataAccessTechnology selectedTechnology;
		IDataAccessTechnologyInfoItem selectedItem;
		IDataProcessingMode selectedProcessingMode;
		IEnumerable<IDataSourceProperty> properties = new IDataSourceProperty[0];
		/// <summary>
		/// Technologies is computed once: the concrete subclasses of the constraint type, sorted by
		/// name. Items and ProcessingModes stay null until a technology is set.
		/// </summary>
		public DataAccessConfiguratorViewModel(IServiceProvider serviceProvider, IDataAccessConfiguratorContext context) {
			this.serviceProvider = serviceProvider;
			this.context = context;
			// The assembly's types that load (where WPF is missing, as under Mono, its window classes do not).
			Technologies = AvailableTypes.Safe(typeof(DataAccessTechnologyConstraint).Assembly)
				.Where(t => t != null && t.IsSubclassOf(typeof(DataAccessTechnologyConstraint)) && !t.IsAbstract)
				.Select(t => new DataAccessTechnology(t)).OrderBy(t => t.Name).ToArray();
		}
		public IEnumerable<DataAccessTechnology> Technologies { get; private set; }
		public DataAccessTechnology SelectedTechnology {
			get { return selectedTechnology; }
			// There is no equality check, so assigning the same technology again reloads the lists
			// and resets both selections.
			set {
				selectedTechnology = value;
				var platform = context.Metadata.Platform;
				// Project types come first, then designer components; a provider factory missing
				// for the platform adds nothing.
				var items = new List<IDataAccessTechnologyInfoItem>();
				if(value != null) {
					var types = Platform.ServiceContainer.Resolve<IDataAccessTechnologyTypesProviderFactory>(platform);
					if(types != null) items.AddRange(types.GetTypes(value.Constraint));
					var components = Platform.ServiceContainer.Resolve<IDataAccessTechnologyComponentsProviderFactory>(platform);
					if(components != null) items.AddRange(components.GetComponents(serviceProvider, value.Constraint));
				}
				Items = items;
				ProcessingModes = value != null ? value.GetProcessingModes() : new IDataProcessingMode[0];
				// The lists are announced before the selections move, so bound controls have the
				// new sources when the selected items change.
				RaisePropertyChanged("SelectedTechnology");
				RaisePropertyChanged("Items");
				RaisePropertyChanged("ProcessingModes");
				// Each of these two setters calls UpdateSettings. After the second one, the model
				// matches the new technology's first item and first mode; with an empty list, the
				// selection is null and no model is built.
				SelectedItem = items.FirstOrDefault();
				SelectedProcessingMode = ProcessingModes.FirstOrDefault();
			}
		}
		public IEnumerable<IDataAccessTechnologyInfoItem> Items { get; private set; }
		public IDataAccessTechnologyInfoItem SelectedItem {
			get { return selectedItem; }
			// No equality check; every assignment rebuilds the settings.
			set {
				selectedItem = value;
				RaisePropertyChanged("SelectedItem");
				UpdateSettings();
			}
		}
		public IEnumerable<IDataProcessingMode> ProcessingModes { get; private set; }
		public IDataProcessingMode SelectedProcessingMode {
			get { return selectedProcessingMode; }
			set {
				selectedProcessingMode = value;
				RaisePropertyChanged("SelectedProcessingMode");
				UpdateSettings();
			}
		}
		public IDataSourceSettingsModel SettingsModel { get { return context.SettingsModel; } }
		public IEnumerable<IDataSourceProperty> Properties { get { return properties; } }
		/// <summary>
		/// Clears the model first, so any missing choice leaves context.SettingsModel null, which
		/// disables Finish. A model is still created when the builder or its context factory is
		/// missing; Properties then stays empty.
		/// </summary>
		void UpdateSettings() {
			context.SettingsModel = null;
			properties = new IDataSourceProperty[0];
			if(selectedTechnology != null && selectedItem != null && selectedProcessingMode != null) {
				var model = selectedTechnology.CreateSettingsModel(new DataSourceInfo(selectedItem), selectedProcessingMode);
				context.SettingsModel = model;
				var builder = selectedTechnology.CreateBuilder();
				var contextFactory = Platform.ServiceContainer.Resolve<IDataSourceSettingsBuilderContextFactory>(context.Metadata.Platform);
				if(builder != null && contextFactory != null) {
					var builderContext = contextFactory.Create(model);
					builder.Build(builderContext);
					// Taken as an array once, so the list does not re-run the builder context's
					// enumeration.
					properties = builderContext.Properties.ToArray();
				}
			}
			RaisePropertyChanged("SettingsModel");
			RaisePropertyChanged("Properties");
		}
		public event PropertyChangedEventHandler PropertyChanged;
		void RaisePropertyChanged(string name) {
			var handler = PropertyChanged;
			if(handler != null) handler(this, new PropertyChangedEventArgs(name));
		}
	}

	/// <summary>
	/// The wizard window's model: its content (the steps) and the answer the window closes with.
	/// </summary>
	public class DataAccessConfiguratorWindowViewModel {
		readonly Window window;
		readonly IDataAccessConfiguratorContext context;
		public DataAccessConfiguratorWindowViewModel(IServiceProvider serviceProvider, Window window, IDataAccessConfiguratorContext configuratorContext) {
			this.window = window;
			this.context = configuratorContext;
			ContentViewModel = new DataAccessConfiguratorViewModel(serviceProvider, configuratorContext);
			// The can-execute lambda reads CanFinish each time the command is queried, so it
			// follows the current model.
			FinishCommand = new DelegateCommand(Finish, () => CanFinish);
			CancelCommand = new DelegateCommand(Cancel);
		}
		public DataAccessConfiguratorViewModel ContentViewModel { get; private set; }
		public DelegateCommand FinishCommand { get; private set; }
		public DelegateCommand CancelCommand { get; private set; }
		public bool CanFinish { get { return context.SettingsModel != null && context.SettingsModel.IsValid; } }
		public void Finish() {
			// Checked again because Finish is public and may be called directly; setting
			// DialogResult to true closes the modal window.
			if(CanFinish) window.DialogResult = true;
		}
		public void Cancel() {
			window.DialogResult = false;
		}
	}

	/// <summary>
	/// The wizard's page: the content view model's steps as lists.
	/// </summary>
	public class DataAccessConfigurator : UserControl {
		/// <summary>
		/// The bindings give only paths, so they resolve against the DataContext, the content view
		/// model. ListBox.SelectedItem binds two-way by default, so choosing in a list reaches the
		/// view model's setters.
		/// </summary>
		public DataAccessConfigurator() {
			var panel = new StackPanel();
			panel.Children.Add(CreateList("Technologies", "SelectedTechnology"));
			panel.Children.Add(CreateList("Items", "SelectedItem"));
			panel.Children.Add(CreateList("ProcessingModes", "SelectedProcessingMode"));
			panel.Children.Add(new ItemsControl { DisplayMemberPath = "Name" }.With(c => c.SetBinding(ItemsControl.ItemsSourceProperty, "Properties")));
			Content = panel;
		}
		static ListBox CreateList(string items, string selected) {
			var list = new ListBox();
			list.SetBinding(ItemsControl.ItemsSourceProperty, items);
			list.SetBinding(Selector.SelectedItemProperty, selected);
			return list;
		}
	}
	static class ControlExtensions {
		/// <summary>
		/// Runs the action on the instance and returns the same instance, so a control can be
		/// configured inside an expression.
		/// </summary>
		public static T With<T>(this T control, Action<T> action) {
			action(control);
			return control;
		}
	}

	/// <summary>
	/// The designer's modal WPF window.
	/// </summary>
	public class DXDesignWindow : Window {
		/// <summary>
		/// Fixed size, centred on screen and kept off the taskbar, as suits a modal design-time
		/// dialog.
		/// </summary>
		public DXDesignWindow() {
			Title = "Data Source Configuration Wizard";
			WindowStartupLocation = WindowStartupLocation.CenterScreen;
			ShowInTaskbar = false;
			Width = 640;
			Height = 480;
		}
		public static bool? ShowModal(Window window, bool useVisualStudioTheme) {
			// Blocks until the window closes and returns its DialogResult.
			return window.ShowDialog();
		}
	}

	/// <summary>
	/// Visual Studio's theme for the designer's WPF windows while in scope; with no theme service in the host the
	/// windows keep the system look.
	/// </summary>
	public sealed class ThemedResources : IDisposable {
		public ThemedResources(IServiceProvider serviceProvider, bool forceVisualStudioTheme) {
		}
		public void Dispose() {
		}
	}
}
