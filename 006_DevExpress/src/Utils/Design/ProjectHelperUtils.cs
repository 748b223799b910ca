/*
 * Helpers over the Visual Studio code model that find a project item's top-level class, add
 * missing imports, locate an instance constructor and insert generated code into a function body.
 * Class lookups pass ProjectHelper.FindCodeElement a predicate that rejects non-class elements and
 * classes whose parent is a class. Most members swallow code-model exceptions and report failure
 * as an empty string, false, null or -1.
 */
using System;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
    public static class VSDomUtils {
        public static string GetDesignerClassName(IProjectItem projectItem) {
            ICodeClass designerClass = GetDesignerClassElement(projectItem);
            if(designerClass == null)
                return string.Empty;
            return designerClass.Name;
        }
        internal static ICodeClass GetDesignerClassElement(IProjectItem projectItem) {
            return ProjectHelper.FindCodeElement(projectItem, delegate(ICodeElement element) {
                return IsTopFormElement(element);
            }) as ICodeClass;
        }
        internal static ICodeClass GetDesignerClassElement(IProjectItem projectItem, string fullName) {
            return ProjectHelper.FindCodeElement(projectItem, delegate(ICodeElement element) {
                // This is the same search, narrowed to an exact FullName match. The cast is valid
                // because IsTopFormElement has already confirmed the element is an ICodeClass.
                return IsTopFormElement(element) && ((ICodeClass)element).FullName == fullName;
            }) as ICodeClass;
        }
        static bool IsTopFormElement(ICodeElement element) {
            if(element.Kind != CodeElementKind.Class)
                return false;
            ICodeClass codeClass = element as ICodeClass;
            if(codeClass == null || IsNestedClass(codeClass)) return false;
            return true;
        }
        static bool IsNestedClass(ICodeClass codeClass) {
            // A parent that is not an ICodeElement, including null, counts as top level. Only a
            // class parent makes this class nested, so a class inside a namespace still qualifies.
            ICodeElement parent = codeClass.Parent as ICodeElement;
            if(parent == null) return false;
            return parent.Kind == CodeElementKind.Class;
        }
    }
    public static class VsCodeDomExtensions {
        public static void AddImportStatementIfMissing(this IProjectItem item, string importStatement) {
            if(IsImportStatementExists(item, importStatement)) return;
            item.FileCodeModel.AddImport(importStatement);
        }
        public static bool IsImportStatementExists(this IProjectItem item, string importStatement) {
            IFileCodeModel model = item.FileCodeModel;
            if(model == null) return false;
            try {
                foreach(ICodeElement element in model.CodeElements) {
                    if(element.Kind == CodeElementKind.Import) {
                        ICodeImport import = (ICodeImport)element;
                        // The match uses exact, case-sensitive string equality.
                        if(import.Namespace == importStatement)
                            return true;
                    }
                }
            }
            catch {
                // Any exception while enumerating reports false, so AddImportStatementIfMissing
                // would then try to add the import.
                return false;
            }
            return false;
        }
        public static ICodeFunction GetConstructor(this ICodeClass codeClass) {
            // C# constructors carry the class name and VB ones are named New. For example, class
            // Form1 is searched for as Form1 in C# and as New in VB.
            string name = codeClass.IsCSharp() ? codeClass.Name : "New";
            try {
                foreach(ICodeElement element in codeClass.Children)
                    if(element.Kind == CodeElementKind.Function) {
                        ICodeFunction function = (ICodeFunction)element;
                        // Shared (static) constructors are skipped, so the first instance
                        // constructor in Children order is returned.
                        if(function.Name == name && !function.IsShared)
                            return function;
                    }
            }
            catch {
                return null;
            }
            return null;
        }
        public static int InjectCodeAtStart(this ICodeFunction codeFunction, Func<string> getCode) {
            ITextPoint point = codeFunction.GetStartPoint(CodePart.Body);
            return InjectCodeCore(point, getCode);
        }
        public static int InjectCodeAtEnd(this ICodeFunction codeFunction, Func<string> getCode) {
            ITextPoint point = codeFunction.GetEndPoint(CodePart.Body);
            return InjectCodeCore(point, getCode);
        }
        static int InjectCodeCore(ITextPoint textPoint, Func<string> getCode) {
            try {
                IEditPoint editPoint = textPoint.CreateEditPoint();
                // The edit point starts at textPoint, so the replaced range is empty and the code
                // is inserted there. Because getCode runs inside the try, its exceptions also
                // yield -1.
                editPoint.ReplaceText(textPoint, getCode(), 8);
                editPoint.StartOfLine();
                // Reformats between the edit point, now moved to its line start, and the original
                // textPoint.
                editPoint.SmartFormat(textPoint);
                return editPoint.Line;
            }
            catch {
                return -1;
            }
        }
        public static bool IsCSharp(this ICodeClass codeClass) {
            return codeClass.Language == Language.CSharp;
        }
        public static bool IsVB(this ICodeClass codeClass) {
            return codeClass.Language == Language.VB;
        }
    }
}
