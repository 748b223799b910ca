/*
 * Backs an appearance editor that lists the appearance being edited alongside template appearances
 * stored as XML files in a shared documents folder. The constructor puts the edited appearance
 * first and loads each *.xml template after it. SaveAs, Save, Rename and Delete then create,
 * rewrite, rename or remove those files through the shared serializer and keep TemplateAppearances
 * in step. ModelState flags on each entry decide what may be saved. Change events from the
 * selected appearance mark it savable, and each state change flips UpdateTrigger.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using DevExpress.Utils.Serializing;
using DevExpress.XtraEditors;
namespace DevExpress.Utils.Design {
    public class AppearanceObjectEditorViewModel {
        static XmlXtraSerializer XtraSerializer = new XmlXtraSerializer();
        internal const string CurrentAppearanceName = "Current Appearance";
        internal const string DefaultNewName = "New Appearance";
        internal const string DefaultPrompt = "Template name:";
        internal const string DefaultCaption = "Appearance Name";
        /// <summary>
        /// Passed to every serialize and deserialize call, so templates are read under the same
        /// name they were written with.
        /// </summary>
        internal const string AppName = "AppearanceObject";
        public AppearanceObjectEditorViewModel(AppearanceObject copyEditingValue, string currentAppearanceName) {
            TemplateAppearances = new BindingList<AppearanceObjectEditorModel>();
            // The edited appearance is entry zero and carries IsEditedAppearance, which keeps
            // SetAllowSave from flagging it. With no name given it is listed as "Current
            // Appearance".
            TemplateAppearances.Add(new AppearanceObjectEditorModel() {
                AppearanceObject = copyEditingValue,
                ModelState = AppearanceViewModelState.IsEditedAppearance,
                TemplateName = string.IsNullOrEmpty(currentAppearanceName) ? CurrentAppearanceName : currentAppearanceName
            });
            // Without the folder only the edited entry exists; the folder is not created here but
            // in SaveAs.
            if (Directory.Exists(PathToTemplates)) {
                string[] templatesPath = Directory.GetFiles(PathToTemplates, "*.xml", SearchOption.TopDirectoryOnly);
                foreach (string templatePath in templatesPath) {
                    AppearanceObjectEditorModel appearanceObjectEditorModel = new AppearanceObjectEditorModel();
                    // FilePath and ModelState are not marked serializable, so they are set after
                    // each file is read; loaded templates are deletable.
                    XtraSerializer.DeserializeObject(appearanceObjectEditorModel, templatePath, AppName);
                    appearanceObjectEditorModel.FilePath = templatePath;
                    appearanceObjectEditorModel.ModelState = AppearanceViewModelState.AllowDelete;
                    TemplateAppearances.Add(appearanceObjectEditorModel);
                }
            }
            // The list holds at least the edited entry here, so that entry becomes the selection.
            SelectedTemplateAppearance = TemplateAppearances.FirstOrDefault();
        }
        /// <summary>
        /// Builds a free path by adding "(n)" to the name. Example: with "Blue.xml" and
        /// "Blue(1).xml" present, "Blue" yields "Blue(2).xml". Matching compares full path strings,
        /// so pathToUserXml must end with a separator, as PathToTemplates does.
        /// </summary>
        static string GetUniqueFilePath(string pathToUserXml, string tryName) {
            Hashtable usedNames = new Hashtable();
            string[] templates = Directory.GetFiles(pathToUserXml, "*.xml", SearchOption.TopDirectoryOnly);
            foreach (string templ in templates) {
                if (!usedNames.ContainsKey(templ)) {
                    usedNames.Add(templ, null);
                }
            }
            string newName = string.Format("{0}{1}.xml", pathToUserXml, tryName);
            int index = 1;
            while (usedNames.ContainsKey(newName)) {
                newName = string.Format("{0}{1}({2}).xml", pathToUserXml, tryName, index);
                index++;
            }
            return newName;
        }
        /// <summary>
        /// Picks a free path for the name, stores path and name on the model, then writes the model
        /// to that file.
        /// </summary>
        static void SaveAppearanceCore(AppearanceObjectEditorModel appearanceObjectEditorModel, string name) {
            var path = GetUniqueFilePath(PathToTemplates, name);
            appearanceObjectEditorModel.FilePath = path;
            appearanceObjectEditorModel.TemplateName = name;
            XtraSerializer.SerializeObject(appearanceObjectEditorModel, path, AppName);
        }
        internal static string pathToCommonDocuments {
            get { return Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments); }
        }
        protected bool CanSaveAs(XtraInputBoxArgs args) {
            return SelectedTemplateAppearance != null;
        }
        /// <summary>
        /// Makes sure the folder exists before asking for a name; an empty or cancelled answer
        /// changes nothing. The selected appearance is cloned so the new template does not share an
        /// object with its source.
        /// </summary>
        public void SaveAs(XtraInputBoxArgs args) {
            if (!Directory.Exists(PathToTemplates)) {
                Directory.CreateDirectory(PathToTemplates);
            }
            var result = XtraDesignInputBox.Show(args) as string;
            if (string.IsNullOrEmpty(result)) {
                return;
            }
            var appearanceObjectEditorModel = new AppearanceObjectEditorModel() {
                AppearanceObject = SelectedTemplateAppearance.AppearanceObject.Clone() as AppearanceObject,
                ModelState = AppearanceViewModelState.AllowDelete
            };
            SaveAppearanceCore(appearanceObjectEditorModel, result);
            TemplateAppearances.Add(appearanceObjectEditorModel);
            SelectedTemplateAppearance = appearanceObjectEditorModel;
            CanExecuteChanged();
            UpdateTrigger = !UpdateTrigger;
        }
        protected bool CanSave() {
            return (SelectedTemplateAppearance.ModelState & AppearanceViewModelState.AllowSave) != 0;
        }
        public void Save() {
            // The old file goes first so GetUniqueFilePath finds the name free again and the
            // template keeps its file name.
            File.Delete(SelectedTemplateAppearance.FilePath);
            SaveAppearanceCore(SelectedTemplateAppearance, SelectedTemplateAppearance.TemplateName);
            // Clearing AllowSave disables Save until the appearance changes again.
            SelectedTemplateAppearance.ModelState &= ~AppearanceViewModelState.AllowSave;
            CanExecuteChanged();
            UpdateTrigger = !UpdateTrigger;
        }
        /// <summary>
        /// Only an explicit Yes removes anything; if the removed entry was selected, the selection
        /// falls back to the first entry.
        /// </summary>
        public void Delete(AppearanceObjectEditorModel model, XtraMessageBoxArgs args) {
            var dialogResult = XtraDesignMessageBox.Show(args);
            if (dialogResult != System.Windows.Forms.DialogResult.Yes)
            {
                return;
            }
            File.Delete(model.FilePath);
            TemplateAppearances.Remove(model);
            if (SelectedTemplateAppearance == model) {
                SelectedTemplateAppearance = TemplateAppearances.FirstOrDefault();
            }
            CanExecuteChanged();
            UpdateTrigger = !UpdateTrigger;
        }
        public void Rename(AppearanceObjectEditorModel model, XtraInputBoxArgs args) {
            var result = XtraDesignInputBox.Show(args) as string;
            if (string.IsNullOrEmpty(result)) {
                return;
            }
            // Deleting first frees the old file; the model is then written under the new name,
            // with a "(n)" suffix if that name is taken.
            File.Delete(model.FilePath);
            SaveAppearanceCore(model, result);
            UpdateTrigger = !UpdateTrigger;
        }
        /// <summary>
        /// The edited appearance has no template file, so it is never flagged savable;
        /// UpdateTrigger is flipped either way.
        /// </summary>
        public void SetAllowSave() {
            UpdateTrigger = !UpdateTrigger;
            if ((SelectedTemplateAppearance.ModelState & AppearanceViewModelState.IsEditedAppearance) != 0)
            {
                return;
            }
            SelectedTemplateAppearance.ModelState |= AppearanceViewModelState.AllowSave;
            CanExecuteChanged();
        }
        /// <summary>
        /// Signals that the availability of Save and SaveAs may have changed.
        /// </summary>
        void CanExecuteChanged() {
            NotifyHelper.RaiseCanExecuteChanged(this, () => Save());
            NotifyHelper.RaiseCanExecuteChanged(this, () => SaveAs(null));
        }
        /// <summary>
        /// Together with OnSelectedTemplateAppearanceChanged this moves the Changed handler from
        /// the old selection to the new one, so only edits to the selected appearance mark it
        /// savable.
        /// </summary>
        protected void OnSelectedTemplateAppearanceChanging() {
            if (SelectedTemplateAppearance != null) {
                SelectedTemplateAppearance.AppearanceObject.Changed -= AppearanceObject_Changed;
            }
        }
        void AppearanceObject_Changed(object sender, EventArgs e) {
            SetAllowSave();
        }
        protected void OnSelectedTemplateAppearanceChanged() {
            CanExecuteChanged();
            if (SelectedTemplateAppearance != null) {
                SelectedTemplateAppearance.AppearanceObject.Changed += AppearanceObject_Changed;
            }
            UpdateTrigger = !UpdateTrigger;
        }
        #region public properties
        /// <summary>
        /// The trailing separator matters because GetUniqueFilePath builds file paths by plain
        /// concatenation.
        /// </summary>
        public static string PathToTemplates {
            get {
                return string.Format("{0}{1}", pathToCommonDocuments, "\\DevExpress\\AppearanceTemplates\\");
            }
        }
        /// <summary>
        /// Its value carries no meaning; only the flip matters, as a refresh signal.
        /// </summary>
        public virtual bool UpdateTrigger { get; set; }
        public virtual AppearanceObjectEditorModel SelectedTemplateAppearance { get; set; }
        public virtual BindingList<AppearanceObjectEditorModel> TemplateAppearances { get; set; }
        #endregion
    }
    /// <summary>
    /// One list entry: an appearance with its template name, file path and ModelState flags. Only
    /// AppearanceObject and TemplateName are written to XML.
    /// </summary>
    public class AppearanceObjectEditorModel {
        public AppearanceObjectEditorModel() {
            AppearanceObject = new AppearanceObject();
        }
        [XtraSerializableProperty(XtraSerializationVisibility.Content)]
        public AppearanceObject AppearanceObject { get; set; }
        public string FilePath { get; set; }
        [XtraSerializableProperty]
        public string TemplateName { get; set; }
        public virtual AppearanceViewModelState ModelState { get; set; }
        public override string ToString() {
            return TemplateName;
        }
    }
}
