using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Reflection;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The two pages of the WinForms project settings designer.
	/// </summary>
	public enum WinFormsSettingsViewKind { EmptyView, DetailView }
	/// <summary>
	/// Whether the settings page edits the project's settings (Default), edits settings the user changed (Custom),
	/// or is read-only (Disabled: a debugger is attached or the app.config cannot be read).
	/// </summary>
	public enum WinFormsSettingsViewControllerStatus { Default, Custom, Disabled }
	/// <summary>
	/// The skins the settings page offers.
	/// </summary>
	public interface ISkinStorageService {
		SkinItemCollection EnumerateSkins();
	}
	/// <summary>
	/// The DevExpress settings of a project's app.config: the values of its setting keys and the
	/// custom skin palettes. An empty document stands for a project without an app.config.
	/// </summary>
	public interface IDevExpressAppConfigDocument {
		bool IsEmpty { get; }
		string ReadPropertyValue(string settingKey);
		void WritePropertyValue(string settingKey, string value);
		IEnumerable<CustomPaletteItem> ReadCustomPalettesValue();
		void WriteCustomPalettesValue(IEnumerable<CustomPaletteItem> palettes);
		string ToString();
	}
	/// <summary>
	/// The project whose app.config the settings are kept in.
	/// </summary>
	public interface IWinFormsConfigurationOwner {
		IDevExpressAppConfigDocument RequestDocument();
		void BuildDefaultConfiguration();
		void SaveConfiguration(IDevExpressAppConfigDocument document);
	}
	public interface IVsWinFormsProjectConfigurationReader {
		WinFormsProjectSettings ReadSettings();
	}
	public interface IVsWinFormsProjectConfigurationWriter {
		void ApplySettings(WinFormsProjectSettings settings);
	}
	/// <summary>
	/// Reads and writes the project's WinForms settings.
	/// </summary>
	public interface IVsWinFormsProjectService {
		IVsWinFormsProjectConfigurationReader ConfigurationReader { get; }
		IVsWinFormsProjectConfigurationWriter ConfigurationWriter { get; }
	}
	/// <summary>
	/// Tells whether the project is set up for the DevExpress settings and sets it up.
	/// </summary>
	public interface IVsWinFormsProjectConverterService {
		bool IsDevExpressProject();
		void ToDevExpressProject();
	}
	public interface IVsWinFormsProjectMessageService {
		void ShowMessage(string text, string caption);
	}
	/// <summary>
	/// The host of the settings designer's pages: its services and the container the pages resolve
	/// theirs from.
	/// </summary>
	public interface IWinFormsSettingsViewHost {
		IServiceProvider ServiceProvider { get; }
		DevExpress.Design.UI.IServiceContainer ServiceContainer { get; }
		WinSettingsViewBase View { get; set; }
	}
	public interface IWinFormsSettingsViewHostService {
		void RequestTransition(WinFormsSettingsViewKind viewKind);
	}
	public interface ISystemEnvironmentService {
		bool IsDebuggerAttached { get; }
		ICollection<DpiAwarenessMode> EnumerateAvailableDPIModes();
	}
	public interface IWaitIndicatorService {
		void Show();
		void Close();
	}
	/// <summary>
	/// Runs a command a while after the last request, so that quick changes are applied once.
	/// </summary>
	public interface IDelayedCommandService {
		void Execute(Action action);
	}
	/// <summary>
	/// Applies the project settings to the look and feel of the designer.
	/// </summary>
	public interface IProjectLookAndFeelService {
		void Apply(WinFormsProjectSettings settings);
	}
	public interface IDesignerInitializationService {
		void Initialize();
	}
	/// <summary>
	/// The host's service that loads the project's output assemblies and resolves their types.
	/// </summary>
	public interface IDynamicTypeService {
		Assembly CreateDynamicAssembly(string path);
		ITypeResolutionService GetTypeResolutionService(IHierarchy hierarchy);
	}
	/// <summary>
	/// The host's service of data connections (named by GlobalConnectionServiceAccessor, which
	/// calls it by reflection).
	/// </summary>
	public interface IGlobalConnectionService {
	}
	/// <summary>
	/// A data connection the host's connection service gives, kept as the service's own object
	/// (the service takes it back as it is).
	/// </summary>
	public class DataConnectionAccessor {
		public DataConnectionAccessor(object dataConnection) {
			DataConnection = dataConnection;
		}
		public object DataConnection { get; private set; }
	}
}
