using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Text;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.Serializing;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// A dialog that stays above the designer's other windows.
	/// </summary>
	public interface IDesignTimeTopForm {
	}
	/// <summary>
	/// The resources of the design-time assembly are found from this type.
	/// </summary>
	public static class ResFinder {
		public static Assembly Assembly { get { return typeof(ResFinder).Assembly; } }
	}
	/// <summary>
	/// Whether the code runs inside a designer, and loading the assemblies the designer needs.
	/// </summary>
	public static class DesignTimeTools {
		/// <summary>
		/// Whether the code runs in a designer: while a designer loads (the license context is the
		/// design-time one), or when a designer host other than Visual Studio says so by setting
		/// it. A program that merely loads this assembly at run time keeps it false.
		/// </summary>
		public static bool IsDesignMode {
			get { return isDesignMode ?? LicenseManager.UsageMode == LicenseUsageMode.Designtime; }
			set { isDesignMode = value; }
		}
		static bool? isDesignMode;
		/// <summary>
		/// The assembly loaded already under that name, else loaded from its path, from the file of the designer's
		/// project reference of that name, or by its name.
		/// </summary>
		public static Assembly LoadAssembly(string name, bool throwOnError) {
			if(string.IsNullOrEmpty(name)) {
				if(throwOnError) throw new ArgumentNullException(nameof(name));
				return null;
			}
			try {
				if(File.Exists(name)) return Assembly.LoadFrom(name);
				AssemblyName assemblyName = new AssemblyName(name);
				Assembly loaded = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(x => AssemblyName.ReferenceMatchesDefinition(assemblyName, x.GetName()));
				string referencePath = VisualStudioInterop.GetActiveProject()?.References.OfType<DevExpress.VisualStudioInterop.Base.IReference>()
					.Where(x => string.Equals(x.Name, assemblyName.Name, StringComparison.OrdinalIgnoreCase)).Select(x => x.Path).FirstOrDefault(File.Exists);
				return loaded ?? (referencePath != null ? Assembly.LoadFrom(referencePath) : Assembly.Load(assemblyName));
			} catch(Exception) {
				if(throwOnError) throw;
				return null;
			}
		}
	}
	/// <summary>
	/// Reflection on design-time objects.
	/// </summary>
	public static class ReflectionHelper {
		public static object GetValueProperty(object obj, string propertyName, BindingFlags flags) {
			if(obj == null || string.IsNullOrEmpty(propertyName)) return null;
			PropertyInfo property = obj.GetType().GetProperty(propertyName, flags);
			return property == null || !property.CanRead ? null : property.GetValue(obj, null);
		}
	}
	/// <summary>
	/// The running Visual Studio process.
	/// </summary>
	public static class VSProcess {
		/// <summary>
		/// A property of the current process when it is one of the named ones, else of the first
		/// running process so named; null when none can be read.
		/// </summary>
		public static string GetCorrectProcessProperty(string[] processNames, Func<Process, string> getProperty) {
			using(Process current = Process.GetCurrentProcess()) {
				if(processNames.Any(x => string.Equals(x, current.ProcessName, StringComparison.OrdinalIgnoreCase)))
					return TryGet(current, getProperty);
			}
			foreach(string name in processNames) {
				foreach(Process process in Process.GetProcessesByName(name)) {
					using(process) {
						string value = TryGet(process, getProperty);
						if(value != null) return value;
					}
				}
			}
			return null;
		}
		static string TryGet(Process process, Func<Process, string> getProperty) {
			try {
				return getProperty(process);
			} catch(Exception e) when(e is InvalidOperationException || e is System.ComponentModel.Win32Exception || e is NotSupportedException) {
				return null;
			}
		}
	}
	/// <summary>
	/// The look of the designer's own windows: they are drawn with the design-time skin, which is
	/// not offered to the project.
	/// </summary>
	public static class WindowsFormsDesignTimeSettings {
		public const string DesignTimeSkinName = "DevExpress Design";
		public static bool IsDesignTimeSkin(string skinName) {
			return string.Equals(skinName, DesignTimeSkinName, StringComparison.Ordinal);
		}
		public static bool IsDesignTimeSkin(SkinContainer skin) {
			return skin != null && IsDesignTimeSkin(skin.SkinName);
		}
		/// <summary>
		/// Gives the control the look and feel of the designer (through the host's look-and-feel
		/// service, when there is one).
		/// </summary>
		public static void ApplyDesignSettings(XtraUserControl control, IServiceProvider host) {
			ILookAndFeelService service = host?.GetService(typeof(ILookAndFeelService)) as ILookAndFeelService;
			if(control != null && service != null)
				service.InitializeRootLookAndFeel(control.LookAndFeel);
		}
	}
	/// <summary>
	/// The designer's message box.
	/// </summary>
	public static class XtraDesignMessageBox {
		public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) {
			return Show((IWin32Window)null, text, caption, buttons, icon);
		}
		public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) {
			return owner == null ? MessageBox.Show(text, caption ?? string.Empty, buttons, icon) : MessageBox.Show(owner, text, caption ?? string.Empty, buttons, icon);
		}
		public static DialogResult Show(UserLookAndFeel lookAndFeel, string text) {
			return Show((IWin32Window)null, text, string.Empty, MessageBoxButtons.OK, MessageBoxIcon.None);
		}
		public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) {
			return Show((IWin32Window)null, text, caption, buttons, icon);
		}
		public static DialogResult Show(UserLookAndFeel lookAndFeel, IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) {
			return Show(owner, text, caption, buttons, icon);
		}
		/// <summary>
		/// The text, caption, buttons and icon of the arguments, in a standard message box.
		/// </summary>
		public static DialogResult Show(XtraMessageBoxArgs args) {
			if(args == null) throw new ArgumentNullException(nameof(args));
			return Show(args.Owner, args.Text, args.Caption, ToButtons(args.Buttons), args.ImageOptions.MessageBoxIcon);
		}
		static MessageBoxButtons ToButtons(DialogResult[] buttons) {
			if(buttons == null || buttons.Length == 0) return MessageBoxButtons.OK;
			bool yes = buttons.Contains(DialogResult.Yes), no = buttons.Contains(DialogResult.No), cancel = buttons.Contains(DialogResult.Cancel);
			if(yes && no) return cancel ? MessageBoxButtons.YesNoCancel : MessageBoxButtons.YesNo;
			if(buttons.Contains(DialogResult.Abort)) return MessageBoxButtons.AbortRetryIgnore;
			if(buttons.Contains(DialogResult.Retry)) return MessageBoxButtons.RetryCancel;
			return cancel ? MessageBoxButtons.OKCancel : MessageBoxButtons.OK;
		}
	}
	/// <summary>
	/// The designer's input box.
	/// </summary>
	public static class XtraDesignInputBox {
		public static object Show(XtraInputBoxArgs args) {
			return XtraInputBox.Show(args);
		}
	}
	/// <summary>
	/// While it lives, calls into Visual Studio's COM objects that the IDE rejects because it is
	/// busy are retried instead of failing (the OLE message filter of the thread). It only takes
	/// effect on a single-threaded apartment on Windows; elsewhere it does nothing.
	/// </summary>
	public sealed class MessageFilter : IDisposable, MessageFilter.IOleMessageFilter {
		IOleMessageFilter previous;
		readonly bool registered;
		public MessageFilter() {
			try {
				registered = Environment.OSVersion.Platform == PlatformID.Win32NT && CoRegisterMessageFilter(this, out previous) == 0;
			} catch(Exception e) when(e is DllNotFoundException || e is EntryPointNotFoundException) {
				registered = false;
			}
		}
		public void Dispose() {
			if(registered) {
				IOleMessageFilter ignored;
				CoRegisterMessageFilter(previous, out ignored);
			}
		}
		const int SERVERCALL_ISHANDLED = 0, SERVERCALL_RETRYLATER = 2, PENDINGMSG_WAITDEFPROCESS = 2;
		int IOleMessageFilter.HandleInComingCall(int callType, IntPtr taskCaller, int tickCount, IntPtr interfaceInfo) { return SERVERCALL_ISHANDLED; }
		/// <summary>
		/// A call the callee rejected as busy is tried again after 100 ms; others are cancelled.
		/// </summary>
		int IOleMessageFilter.RetryRejectedCall(IntPtr taskCallee, int tickCount, int rejectType) {
			return rejectType == SERVERCALL_RETRYLATER ? 100 : -1;
		}
		int IOleMessageFilter.MessagePending(IntPtr taskCallee, int tickCount, int pendingType) { return PENDINGMSG_WAITDEFPROCESS; }
		[DllImport("ole32.dll")]
		static extern int CoRegisterMessageFilter(IOleMessageFilter newFilter, out IOleMessageFilter oldFilter);
		[ComImport, Guid("00000016-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
		public interface IOleMessageFilter {
			[PreserveSig] int HandleInComingCall(int dwCallType, IntPtr hTaskCaller, int dwTickCount, IntPtr lpInterfaceInfo);
			[PreserveSig] int RetryRejectedCall(IntPtr hTaskCallee, int dwTickCount, int dwRejectType);
			[PreserveSig] int MessagePending(IntPtr hTaskCallee, int dwTickCount, int dwPendingType);
		}
	}
	/// <summary>
	/// The icon fonts whose glyphs the image picker offers as vector icons.
	/// </summary>
	public static class FontIcons {
		static readonly string[] FontFamilies = { "Segoe Fluent Icons", "Segoe MDL2 Assets" };
		const int PrivateUseAreaStart = 0xE700, PrivateUseAreaEnd = 0xF8FF;
		public static IEnumerable<string> GetFontFamilies() { return FontFamilies; }
		/// <summary>
		/// Whether one of the icon fonts is installed.
		/// </summary>
		public static bool IsIconFontAvailable {
			get {
				using(InstalledFontCollection fonts = new InstalledFontCollection())
					return fonts.Families.Any(x => FontFamilies.Contains(x.Name));
			}
		}
		/// <summary>
		/// The glyph numbers of the icon area of the font (the private use area where icon fonts
		/// put their icons).
		/// </summary>
		public static IEnumerable<int> GetFontUnicodeIndexes(Font font) {
			if(font == null) yield break;
			for(int code = PrivateUseAreaStart; code <= PrivateUseAreaEnd; code++)
				yield return code;
		}
		/// <summary>
		/// The search tags of a glyph; none are kept for the fonts here.
		/// </summary>
		public static bool TryGetTags(int glyphNumber, out string[] tags) {
			tags = null;
			return false;
		}
	}
	/// <summary>
	/// The colours a font icon can be drawn in, as swatches to click; "Empty" is no colour.
	/// </summary>
	[ToolboxItem(false)]
	public class FontIconsColorControl : FlowLayoutPanel {
		static readonly KeyValuePair<string, string>[] Colors = {
			new KeyValuePair<string, string>("Empty", string.Empty),
			new KeyValuePair<string, string>("Black", "#727272"),
			new KeyValuePair<string, string>("Red", "#D11C1C"),
			new KeyValuePair<string, string>("Green", "#039C23"),
			new KeyValuePair<string, string>("Blue", "#1177D7"),
			new KeyValuePair<string, string>("Yellow", "#FFB115"),
			new KeyValuePair<string, string>("White", "#FFFFFF"),
		};
		string colorName = "Empty";
		public FontIconsColorControl() {
			Height = 31;
			foreach(var color in Colors) {
				var current = color;
				RadioButton swatch = new RadioButton() { Appearance = Appearance.Button, Width = 24, Height = 24, Name = color.Key, Tag = color.Key };
				swatch.BackColor = string.IsNullOrEmpty(color.Value) ? SystemColors.Control : ColorTranslator.FromHtml(color.Value);
				swatch.CheckedChanged += (s, e) => { if(((RadioButton)s).Checked) SetColor(current.Key); };
				Controls.Add(swatch);
			}
		}
		public event EventHandler ColorChanged;
		public string GetColorName() { return colorName; }
		public string GetColorHexValue() {
			return Colors.FirstOrDefault(x => x.Key == colorName).Value ?? string.Empty;
		}
		/// <summary>
		/// Selects the colour so named (an unknown or empty name is "Empty").
		/// </summary>
		public void SetColor(string name) {
			string value = Colors.Any(x => x.Key == name) ? name : "Empty";
			foreach(RadioButton swatch in Controls.OfType<RadioButton>())
				swatch.Checked = (string)swatch.Tag == value;
			if(colorName == value) return;
			colorName = value;
			ColorChanged?.Invoke(this, EventArgs.Empty);
		}
	}
	/// <summary>
	/// The appearance editor: the appearance being edited and the saved templates on the left, the
	/// property grid of the one selected on the right; templates can be saved, renamed and
	/// deleted. OK takes the selected appearance.
	/// </summary>
	public class AppearanceObjectEditorForm : DesignTimeEditorForm {
		AppearanceObjectEditorViewModel viewModel;
		readonly ListBox templates;
		readonly PropertyGrid propertyGrid;
		readonly SimpleButton okButton, saveAsButton, saveButton, renameButton, deleteButton;
		public AppearanceObjectEditorForm() {
			Text = "Appearance Editor";
			Size = new Size(640, 480);
			templates = new ListBox() { Dock = DockStyle.Left, Width = 200, Name = "templates", IntegralHeight = false };
			propertyGrid = new PropertyGrid() { Dock = DockStyle.Fill, Name = "propertyGrid", ToolbarVisible = false };
			FlowLayoutPanel commands = new FlowLayoutPanel() { Dock = DockStyle.Top, Height = 34, Name = "commands" };
			saveAsButton = new SimpleButton() { Name = "saveAsButton", Text = "Save As..." };
			saveButton = new SimpleButton() { Name = "saveButton", Text = "Save" };
			renameButton = new SimpleButton() { Name = "renameButton", Text = "Rename..." };
			deleteButton = new SimpleButton() { Name = "deleteButton", Text = "Delete" };
			commands.Controls.AddRange(new Control[] { saveAsButton, saveButton, renameButton, deleteButton });
			pnlFrame.Controls.Add(propertyGrid);
			pnlFrame.Controls.Add(templates);
			pnlFrame.Controls.Add(commands);
			okButton = AddOkButton();
			templates.SelectedIndexChanged += (s, e) => OnTemplateSelected();
			propertyGrid.PropertyValueChanged += (s, e) => { viewModel?.SetAllowSave(); UpdateButtons(); };
			saveAsButton.Click += (s, e) => RunCommand(() => viewModel.SaveAs(CreateInputBoxArgs(AppearanceObjectEditorViewModel.DefaultNewName)));
			saveButton.Click += (s, e) => RunCommand(() => viewModel.Save());
			renameButton.Click += (s, e) => RunCommand(() => viewModel.Rename(viewModel.SelectedTemplateAppearance, CreateInputBoxArgs(viewModel.SelectedTemplateAppearance.TemplateName)));
			deleteButton.Click += (s, e) => RunCommand(() => viewModel.Delete(viewModel.SelectedTemplateAppearance, new XtraMessageBoxArgs() {
				Caption = "Delete template", Text = "Delete " + viewModel.SelectedTemplateAppearance.TemplateName + "?", Buttons = new[] { DialogResult.Yes, DialogResult.No }
			}));
		}
		/// <summary>
		/// Edits a copy of the appearance; the original is left as it is.
		/// </summary>
		public void Init(object value, IServiceProvider provider, string currentAppearanceName) {
			AppearanceObject source = value as AppearanceObject;
			AppearanceObject copy = new AppearanceObject();
			if(source != null) copy.Assign(source);
			viewModel = new AppearanceObjectEditorViewModel(copy, currentAppearanceName);
			FillTemplates();
		}
		public AppearanceObject ResultValue { get { return viewModel?.SelectedTemplateAppearance?.AppearanceObject; } }
		static XtraInputBoxArgs CreateInputBoxArgs(string defaultResponse) {
			return new XtraInputBoxArgs() { Caption = AppearanceObjectEditorViewModel.DefaultCaption, Prompt = AppearanceObjectEditorViewModel.DefaultPrompt, DefaultResponse = defaultResponse };
		}
		void RunCommand(Action command) {
			if(viewModel == null || viewModel.SelectedTemplateAppearance == null) return;
			command();
			FillTemplates();
		}
		void FillTemplates() {
			templates.Items.Clear();
			foreach(AppearanceObjectEditorModel model in viewModel.TemplateAppearances) templates.Items.Add(model);
			templates.SelectedItem = viewModel.SelectedTemplateAppearance;
			UpdateButtons();
		}
		void OnTemplateSelected() {
			if(viewModel == null) return;
			viewModel.SelectedTemplateAppearance = templates.SelectedItem as AppearanceObjectEditorModel;
			propertyGrid.SelectedObject = viewModel.SelectedTemplateAppearance?.AppearanceObject;
			UpdateButtons();
		}
		void UpdateButtons() {
			AppearanceObjectEditorModel model = viewModel?.SelectedTemplateAppearance;
			bool edited = model != null && (model.ModelState & AppearanceViewModelState.IsEditedAppearance) != 0;
			saveButton.Enabled = model != null && (model.ModelState & AppearanceViewModelState.AllowSave) != 0;
			renameButton.Enabled = deleteButton.Enabled = model != null && !edited;
		}
	}
	/// <summary>
	/// The smart tag of a transition manager: its transitions edited in the collection editor.
	/// </summary>
	public class TransitionControlDesignerActionList : System.ComponentModel.Design.DesignerActionList {
		readonly System.ComponentModel.Design.IDesigner designer;
		public TransitionControlDesignerActionList(IComponent component, System.ComponentModel.Design.IDesigner designer) : base(component) {
			this.designer = designer;
		}
		public override System.ComponentModel.Design.DesignerActionItemCollection GetSortedActionItems() {
			var items = new System.ComponentModel.Design.DesignerActionItemCollection();
			items.Add(new System.ComponentModel.Design.DesignerActionMethodItem(this, "EditTransitions", "Edit Transitions", true));
			return items;
		}
		public void EditTransitions() {
			EditorContextHelperEx.HideSmartPanel(Component);
			EditorContextHelper.EditValue(designer, Component, "Transitions");
		}
	}
}
