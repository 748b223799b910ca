/*
 * Wraps Visual Studio automation objects (projects, project items, windows, documents, references)
 * for design-time code. Many public helpers catch exceptions from the automation layer and return
 * a neutral value such as false, null or an empty string, while a few take a throwOnError flag or
 * throw a bare Exception when a required object is missing. App.config creation runs from
 * AddAppConfigFile through GetAppConfigTemplatePath, GetItemTemplatePathCore and GetLanguageID to
 * AddItemTemplateCore, which uses FindItem to locate and save the new item.
 * EnsureProjectAssemblyLoaded combines the type resolution service with a queue-based walk for the
 * first compilable item and its first class name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Design;
using System.Windows.Forms;

using DevExpress.VisualStudioInterop.Base;

using DevExpress.Utils.Extensions;


namespace DevExpress.Utils.Design
{
    internal static class DTEUtils
    {
        #region Utils
        public static bool IsAppConfigExists(IProject project)
        {
            return FindAppConfig(project) != null;
        }
        public static IProjectItem FindAppConfig(IProject project)
        {
            // Only the project's top-level items are searched, matching the name
            // case-insensitively, so "app.config" matches but a config file inside a folder is not
            // found; the result is null when absent or when enumeration throws.
            const string AppConfigFileName = "App.config";
            return FindItem(project, (x) => AppConfigFileName.Equals(x.Name, StringComparison.OrdinalIgnoreCase));
        }
        public static bool IsDesignerWindow(IWindow window)
        {
            // False both when the window has no designer host and when asking for it throws.
            bool ret = false;
            try
            {
                ret = window.GetDesignerHost() != null;
            }
            catch { }
            return ret;
        }

        /// <summary>
        /// Unlike IsDesignerWindow, exceptions from the window reach the caller here.
        /// </summary>
        public static IDesignerHost GetDesignerHost(IWindow window)
        {
            return window.GetDesignerHost();
        }

        public static string GetItemPath(IProjectItem item)
        {
            // An empty result means the "FullPath" property is missing or reading it failed.
            string path = string.Empty;
            try
            {
                path = item.Properties.Item("FullPath").Value.ToString();
            }
            catch { }
            return path;
        }
        public static void AddAppConfigFile(IProject project)
        {
            string path = GetAppConfigTemplatePath(project);
            // When neither template is found, including projects whose language is not C# or VB,
            // nothing is added and no error is raised.
            if (!string.IsNullOrEmpty(path))
                AddItemTemplateCore(project, path, "App.config");
        }
        static string GetAppConfigTemplatePath(IProject project)
        {
            const string AppConfigTemplateID = "AppConfig.zip";
            const string AppConfigInternalTemplateID = "AppConfiguration.zip";
            // The internal template ID is tried first; "AppConfig.zip" is looked up only when that
            // yields null or an empty path.
            string pathCore = GetItemTemplatePathCore(project, AppConfigInternalTemplateID);
            if (string.IsNullOrEmpty(pathCore))
                pathCore = GetItemTemplatePathCore(project, AppConfigTemplateID);
            return pathCore;
        }
        static void AddItemTemplateCore(IProject project, string path, string name)
        {
            try
            {
                project.ProjectItems.AddFromTemplate(path, name);
                // Finds the new item by exact, case-sensitive name among top-level items so it can
                // be saved; the project is saved even when the item is not found, and any
                // exception, including from AddFromTemplate, is ignored.
                IProjectItem item = FindItem(project, (x) => name.Equals(x.Name));
                if (item != null)
                    item.Save(string.Empty);
                project.Save(string.Empty);
            }
            catch { }
        }
        static string GetItemTemplatePathCore(IProject project, string templateID)
        {
            string path = string.Empty;
            // Solution is read outside the try, so a failure there reaches the caller, while
            // errors from GetLanguageID or the template lookup yield an empty string.
            ISolution solution = project.DTE.Solution;
            try
            {
                path = solution.GetProjectItemTemplate(templateID, GetLanguageID(project));
            }
            catch { }
            return path;
        }

        static string GetLanguageID(IProject project)
        {
            ICodeModel codeModel = project.CodeModel;
            // Throws for a missing code model and for any language other than C# and VB; its only
            // caller turns that into an empty template path.
            if (codeModel == null)
                throw new Exception();
            switch (codeModel.Language)
            {
                case Language.CSharp:
                    return "CSharp";
                case Language.VB:
                    return "VisualBasic";
                default:
                    throw new Exception();
            }
        }
        public static IProjectItem FindItem(IProject project, Predicate<IProjectItem> predicate)
        {
            // Null on no match or when the predicate or enumeration throws.
            IProjectItem item = null;
            try
            {
                item = FindItemCore(project, predicate);
            }
            catch { }
            return item;
        }
        public static void UpdateText(IProjectItem projectItem, string text)
        {
            // The GUID is passed as the view kind to open an item that has no document yet;
            // opening errors are ignored, so the checks below detect failure.
            if (!IsDocumentOpen(projectItem))
                OpenDocumentCore(projectItem, "{7651A703-06E5-11D1-8EBD-00A0C90F26EA}");

            IDocument doc = projectItem.Document;
            // These two throws sit outside the try and reach the caller, whereas failures while
            // replacing text or saving are ignored.
            if (doc == null)
                throw new Exception();
            ITextDocument textDoc = doc.GetTextDocument();
            if (textDoc == null)
                throw new Exception();
            try
            {
                UpdateTextCore(textDoc, text);
                projectItem.Save(string.Empty);
            }
            catch { }
        }
        /// <summary>
        /// Calls passing only a service provider bind to the one-parameter overload below, since C#
        /// prefers the candidate that needs no default argument; this overload is reached only when
        /// throwOnError is given.
        /// </summary>
        public static IProject GetProject(IServiceProvider servProvider, bool throwOnError = false)
        {
            // Prefers an IProject service and falls back to the containing project of an
            // IProjectItem service; throwOnError matters only when both give nothing.
            IProject project = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IProject>(servProvider);
            if (project == null)
            {
                IProjectItem projItem = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IProjectItem>(servProvider);
                if (projItem != null)
                    project = projItem.ContainingProject;
            }
            if (project == null && throwOnError)
                throw new Exception();
            return project;
        }
        public static bool IsWindowVisible(IWindow window)
        {
            bool ret = false;
            try
            {
                ret = window.Visible;
            }
            catch { }
            return ret;
        }
        public static string GetPropertyValue(IProject project, string propertyName)
        {
            return GetPropertyValue(project.Properties, propertyName);
        }
        public static string GetPropertyValue(IProjectItem projectItem, string propertyName)
        {
            return GetPropertyValue(projectItem.Properties, propertyName);
        }

        public static bool IsCompilableItem(IProjectItem item)
        {
            string itemType = GetPropertyValue(item, "ItemType");
            // A null ItemType (property missing or not a string) counts as not compilable.
            return string.Equals("Compile", itemType, System.StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Returns true once GetType has been called for the first class of the first compilable
        /// item, whether or not a type came back; false when there is no compilable item, when that
        /// item has no code model or class, or when any step throws. Later items are not tried if
        /// the first fails.
        /// </summary>
        public static bool EnsureProjectAssemblyLoaded(IProject project, IServiceProvider host)
        {
            try
            {
                ITypeResolutionService typeResolutionService = GetTypeResolutionService(project, host, true);
                IProjectItem compilableItem = EnumCompilableItems(project).FirstOrDefault();
                if (compilableItem != null)
                {
                    typeResolutionService.GetType(GetClassName(compilableItem, true));
                    return true;
                }
            }
            catch { }
            return false;
        }
        public static ITypeResolutionService GetTypeResolutionService(IProject project, IServiceProvider host, bool throwOnError)
        {
            ITypeResolutionService result = null;
            try
            {
                IDynamicTypeService dynamicTypeService = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IDynamicTypeService>(host);
                IHierarchy hierarchy;
                // The hierarchy is looked up by the project's unique name and handed to the
                // dynamic type service.
                project.DTE.Tools.GetProjectOfUniqueName(project.UniqueName, out hierarchy);
                result = dynamicTypeService.GetTypeResolutionService(hierarchy);
            }
            catch { }
            // A null from any step, or any caught exception, becomes a bare Exception only when
            // throwOnError is set.
            if (result == null && throwOnError)
                throw new Exception();
            return result;
        }
        public static bool ContainsDevExpressReferences(IProject project)
        {
            bool ret = false;
            try
            {
                // Matches reference names starting with "DevExpress." case-insensitively; an error
                // while enumerating gives false.
                ret = IsReferenceExist(project, x => x.Name.StartsWith("DevExpress.", StringComparison.OrdinalIgnoreCase));
            }
            catch { }
            return ret;
        }
        /// <summary>
        /// Stops at the first match; exceptions from the predicate or the References collection
        /// propagate.
        /// </summary>
        public static bool IsReferenceExist(IProject project, Predicate<IReference> predicate)
        {
            foreach (IReference reference in project.References)
            {
                if (predicate(reference))
                    return true;
            }
            return false;
        }
        #endregion

        #region Helpers
        static string GetPropertyValue(IProperties propeties, string propertyName)
        {
            string result = null;
            try
            {
                // The cast throws for a non-string value, which is caught, so such properties read
                // as null just like missing ones.
                result = (string)propeties.Item(propertyName).Value;
            }
            catch { }
            return result;
        }
        /// <summary>
        /// Lazy: the walk advances only as the caller enumerates, so FirstOrDefault stops at the
        /// first hit. The queue is seeded from the top-level items and each item's children go to
        /// Fill after the item is tested, so parents are yielded before their nested items.
        /// </summary>
        static IEnumerable<IProjectItem> EnumCompilableItems(IProject project)
        {
            Queue<IProjectItem> queue = new Queue<IProjectItem>();
            queue.Fill(project.ProjectItems);
            while (queue.Count != 0)
            {
                IProjectItem item = queue.Dequeue();
                if (IsCompilableItem(item))
                    yield return item;
                queue.Fill(item.ProjectItems);
            }
        }
        static string GetClassName(IProjectItem projectItem, bool throwOnError)
        {
            IFileCodeModel fileCodeModel = projectItem.FileCodeModel;
            if (fileCodeModel == null)
            {
                if (throwOnError)
                    throw new Exception();
                return null;
            }
            // The first element of kind Class in queue order wins, so a class directly under a
            // namespace is found before any class nested inside it; with throwOnError a missing
            // code model or no class throws instead of returning null.
            Queue<ICodeElement> queue = new Queue<ICodeElement>();
            queue.Fill(fileCodeModel.CodeElements);
            while (queue.Count != 0)
            {
                ICodeElement element = queue.Dequeue();
                if (element.Kind == CodeElementKind.Class)
                    return element.FullName;

                queue.Fill(element.Children);
            }
            if (throwOnError)
                throw new Exception();
            return null;
        }
        static void UpdateTextCore(ITextDocument textDoc, string text)
        {
            // Replaces everything from the start point to the end point with the new text in one
            // call; the last argument is passed through as flags.
            IEditPoint editPoint = textDoc.StartPoint.CreateEditPoint();
            editPoint.ReplaceText(textDoc.EndPoint.CreateEditPoint(), text, 8);
        }
        #endregion
        #region Documents
        static bool IsDocumentOpen(IProjectItem projectItem)
        {
            return projectItem.Document != null;
        }
        static void OpenDocumentCore(IProjectItem item, string viewKind)
        {
            try
            {
                item.Open(viewKind);
            }
            catch { }
        }
        static void CloseDocumentCore(IProjectItem item)
        {
            // No-op when nothing is open; otherwise closes with vsSaveChangesPrompt and ignores
            // errors.
            if (item.Document == null)
                return;
            try
            {
                item.Document.Close(VsSaveChanges.vsSaveChangesPrompt);
            }
            catch { }
        }
        #endregion

        #region Project Items
        /// <summary>
        /// Only direct children of the project are checked; items inside folders or nested under
        /// other items are not visited.
        /// </summary>
        static IProjectItem FindItemCore(IProject project, Predicate<IProjectItem> predicate)
        {
            foreach (IProjectItem item in project.ProjectItems)
            {
                if (predicate(item))
                    return item;
            }
            return null;
        }
        #endregion

        #region Helpers
        /// <summary>
        /// Returns the containing project of the IProjectItem service, or null; unlike the
        /// two-parameter overload it does not try an IProject service.
        /// </summary>
        public static IProject GetProject(IServiceProvider serviceProvider)
        {
            IProjectItem projectItem = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<IProjectItem>(serviceProvider);
            if (projectItem == null)
                return null;
            return projectItem.ContainingProject;
        }
        #endregion

        #region References Iterator & GetAssemblyName
        /// <summary>
        /// Yields lazily, so the References collection is read during enumeration.
        /// </summary>
        public static IEnumerable<IReference> GetReferences(IProject ownerProject)
        {
            foreach (IReference reference in ownerProject.References) {
                yield return reference;
            }
        }
        public static string MakeAssemblyName(IReference reference)
        {
            if (!reference.StrongName)
                return reference.Identity;
            return string.Format("{0}, Version={1}, Culture=neutral, PublicKeyToken={2}", reference.Identity, reference.Version, reference.PublicKeyToken);
        }
        #endregion

    }

}
