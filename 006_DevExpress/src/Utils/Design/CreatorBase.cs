/*
 * Wraps Visual Studio automation actions behind a common Create entry point. The parameterless
 * Create fetches the current DTE inside a MessageFilter scope and hands it to the subclass
 * override. ProjectItemCreator resolves the active project and opens its add-item dialog, preset
 * to a stored template category and name. ExecuteCommandCreator runs a stored command string. Both
 * overrides accept an IDTE or a raw object converted through VisualStudioInterop.GetDTE, and
 * return quietly when anything is null or throws.
 */
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
    public abstract class CreatorBase {
        public abstract void Create(object dte);
        public void Create() {
            // The MessageFilter exists only while the override runs, and it is disposed when that
            // call returns or throws.
            using(new MessageFilter()) {
                Create(DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetCurrentDTE());
            }
        }
    }
    public class ProjectItemCreator : CreatorBase {
        readonly string templateCategory;
        readonly string templateName;
        public ProjectItemCreator(string templateCategory, string templateName) {
            Guard.ArgumentIsNotNullOrEmpty(templateCategory, "templateCategory");
            Guard.ArgumentIsNotNullOrEmpty(templateName, "templateName");
            this.templateName = templateName;
            this.templateCategory = templateCategory;
        }
        public override void Create(object dteObj) {
            if(dteObj == null) return;
            try {
                IDTE dte = dteObj as IDTE ?? DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetDTE(dteObj);
                if(dte == null) return;
                IProject project = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject(dte); 
                if(project == null) return;
                IProjectItemTools itemTools = project.Tools as IProjectItemTools;
                itemTools.AddProjectItemDialog(templateCategory, templateName);
            } catch { }
        }
    }
    class ExecuteCommandCreator : CreatorBase {
        readonly string commandStr;
        public ExecuteCommandCreator(string command) {
            this.commandStr = command;
        }
        public override void Create(object dteObj) {
            if (dteObj == null) return;
            try {
                IDTE dte = dteObj as IDTE ?? DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetDTE(dteObj);
                if(dte != null) dte.ExecuteCommand(commandStr, string.Empty);
            } catch { }
        }
    }
}
