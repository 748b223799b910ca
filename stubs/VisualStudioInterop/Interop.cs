// Stand-in for Visual Studio's automation model as 006 names it (DevExpress.VisualStudioInterop.Base): the interfaces of the
// IDE, its solution, projects, project items, code model, documents and windows. FolderProject.cs answers them.
using System;
using System.CodeDom.Compiler;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.IO;
using System.Windows.Forms;
using DevExpress.Data.Internal;
using DevExpress.Utils.Internal.Resources;

namespace DevExpress.VisualStudioInterop.Base {
    /// <summary>
    /// Declares only enums, delegates and interfaces, with no method bodies, so any result,
    /// including what a missing item or a null argument gives, comes from whichever class
    /// implements them; window and solution changes are reported through events of the delegate
    /// types declared here, and several tool methods reach further services through the
    /// IServiceProvider they are passed.
    /// </summary>
    public enum Language { CSharp, VB, Unknown }
    public enum CodeElementKind { Other, Namespace, Class, Function, Property, Variable, Import }
    public enum CodePart { Header, Name, Body, Whole }
    public enum VsSaveChanges { vsSaveChangesYes, vsSaveChangesNo, vsSaveChangesPrompt }

    public delegate void WindowClosingEventHandler(IWindow window);
    public delegate void WindowActivatedEventHandler(IWindow gotFocus, IWindow lostFocus);
    public delegate void WindowCreatedEventHandler(IWindow window);
    public delegate void ProjectRemovedEventHandler(IProject project);
    public delegate void BeforeClosingEventHandler();

    public interface IDTE {
        ISolution Solution { get; }
        IWindows Windows { get; }
        IWindow ActiveWindow { get; }
        IEvents Events { get; }
        IDTETools Tools { get; }
        string RegistryRoot { get; }
        string Version { get; }
        IDebugger Debugger { get; }
        void ExecuteCommand(string commandName, string commandArgs);
    }
    public enum CurrentMode { Design, Break, Run }
    public interface IDebugger {
        CurrentMode CurrentMode { get; }
    }
    public interface IDTETools {
        CodeDomProvider GetCodeDomProvider(IServiceProvider provider);
        IGlobalObjectDescriptionAttribute GetGlobalObjectDescriptionAttribute(object value);
        void GetProjectOfUniqueName(string uniqueName, out IHierarchy hierarchy);
        IServiceProvider CreateServiceProvider();
    }
    public interface IHierarchy {
        IProject Project { get; }
    }
    public interface IEvents {
        IWindowEvents WindowEvents { get; }
        ISolutionEvents SolutionEvents { get; }
    }
    public interface IWindowEvents {
        event WindowClosingEventHandler WindowClosing;
        event WindowActivatedEventHandler WindowActivated;
        event WindowCreatedEventHandler WindowCreated;
    }
    public interface ISolutionEvents {
        event ProjectRemovedEventHandler ProjectRemoved;
        event BeforeClosingEventHandler BeforeClosing;
    }
    public interface ISolution : IEnumerable {
        int Count { get; }
        string FullName { get; }
        IProjectItem FindProjectItem(string fileName);
        string GetProjectItemTemplate(string templateName, string language);
    }
    public interface IProject {
        string Name { get; }
        string FullName { get; }
        string FileName { get; }
        string UniqueName { get; }
        string Kind { get; }
        object Object { get; }
        IDTE DTE { get; }
        IProjectItems ProjectItems { get; }
        IProperties Properties { get; }
        IEnumerable References { get; }
        ICodeModel CodeModel { get; }
        IProjectTools Tools { get; }
        void Save(string fileName);
    }
    public interface IProjectTools {
        IIResXResourceService GetOrCreateResXResourceService(IResourceProjectHelper helper, IServiceProvider provider);
        TextReader GetDocDataTextReader(string fileName, FileAccess access, IServiceProvider provider);
        TextWriter GetResourceDocDataTextWriter(string fileName, FileAccess access, IServiceProvider provider);
        Dictionary<string, string> GetProjectResXFileNames(IDesignerHost host);
        void SetCustomToolForResXFile(string fileName, string toolName);
        IEnumerable<IPackage> GetInstalledPackages();
        void InstallPackage(string packageId, string version, bool ignoreDependencies, string source);
    }
    public interface IPackage {
        string Id { get; }
        string Version { get; }
    }
    public interface IProjectItemTools {
        void AddProjectItemDialog(string category, string templateName);
    }
    public interface IReference {
        string Name { get; }
        string Identity { get; }
        string Version { get; }
        string PublicKeyToken { get; }
        bool StrongName { get; }
        string Path { get; }
    }
    public interface IProjectItems : IEnumerable {
        int Count { get; }
        string Kind { get; }
        IProjectItem Parent { get; }
        IProject ContainingProject { get; }
        IProjectItem Item(object index);
        IProjectItem AddFromFile(string fileName);
        IProjectItem AddFromFileCopy(string fileName);
        IProjectItem AddFromDirectory(string directory);
        IProjectItem AddFolder(string name, string kind = null);
        IProjectItem AddFromTemplate(string fileName, string name);
    }
    public interface IProjectItem {
        string Name { get; }
        string Kind { get; }
        short FileCount { get; }
        string GetFileName(short index);
        IProject ContainingProject { get; }
        IProjectItems ProjectItems { get; }
        IProjectItems Collection { get; }
        IProperties Properties { get; }
        IFileCodeModel FileCodeModel { get; }
        IDocument Document { get; }
        object Object { get; }
        IWindow Open(string viewKind);
        void Save(string fileName);
        void Remove();
        void Delete();
    }
    public interface IProperties : IEnumerable {
        int Count { get; }
        IProperty Item(object index);
    }
    public interface IProperty {
        string Name { get; }
        object Value { get; set; }
    }
    public interface IDocument {
        string FullName { get; }
        ITextDocument GetTextDocument();
        void Close(VsSaveChanges save);
        void Save(string fileName);
    }
    public interface ITextDocument {
        ITextPoint StartPoint { get; }
        ITextPoint EndPoint { get; }
    }
    public interface ITextPoint {
        int Line { get; }
        int AbsoluteCharOffset { get; }
        IEditPoint CreateEditPoint();
    }
    public interface IEditPoint : ITextPoint {
        void ReplaceText(object pointOrCount, string text, int flags);
        void Insert(string text);
        void StartOfLine();
        void SmartFormat(ITextPoint point);
        string GetText(object pointOrCount);
    }
    public interface ICodeModel {
        Language Language { get; }
        ICodeElements CodeElements { get; }
    }
    public interface IFileCodeModel {
        Language Language { get; }
        ICodeElements CodeElements { get; }
        ICodeImport AddImport(string name);
    }
    public interface ICodeElements : IEnumerable {
        int Count { get; }
    }
    public interface ICodeElement {
        string Name { get; }
        string FullName { get; }
        CodeElementKind Kind { get; }
        Language Language { get; }
        ICodeElements Children { get; }
        ITextPoint GetStartPoint(CodePart part);
        ITextPoint GetEndPoint(CodePart part);
    }
    public interface ICodeClass : ICodeElement {
        object Parent { get; }
        ICodeElements Members { get; }
    }
    public interface ICodeFunction : ICodeElement {
        bool IsShared { get; }
    }
    public interface ICodeImport : ICodeElement {
        string Namespace { get; }
    }
    public interface IWindows : IEnumerable {
        int Count { get; }
    }
    public interface IWindow {
        string Caption { get; }
        string Kind { get; }
        bool Visible { get; set; }
        object Object { get; }
        IProject Project { get; }
        IProjectItem ProjectItem { get; }
        IDesignerHost GetDesignerHost();
        object GetObject();
        void Activate();
        void Close(VsSaveChanges save);
    }
    public interface IVSToolWindow {
        void Show(IServiceProvider provider);
        void ShowNoActivate(IServiceProvider provider);
        void Hide(IServiceProvider provider);
        void CloseFrame(IServiceProvider provider);
        void HostControl(Control control);
        bool IsValid { get; }
    }
}

namespace DevExpress.VisualStudioInterop.Base.VSIntegrationHost {
    public interface IVsQueryEditQuerySaveService {
        bool CanEditFiles(string[] fileNames);
    }
}
