/*
 * Lists the project's image resources grouped by resource file and lets the user check images from
 * one file at a time. The constructor shows the owner's wait panel. LoadResources scans the
 * project and fills the file combo. The combo's value change then fills the checked list and hides
 * that panel. Selecting a row previews its image, and the rows checked in the shown file become
 * the returned values. Import writes new images into the shown file and reloads everything.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.Utils.Svg;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Internal;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.Utils.Design {

    public class ProjectResourceSelectorEditorView : ImageEditorView {
        IProjectImagePickerOwner owner;
        /// <summary>
        /// Cached by Project after the first lookup that finds a project.
        /// </summary>
        IProject projectCore;
        /// <summary>
        /// Rows allow several selected and several checked at once. The wait panel stays up until
        /// ResxCombo_EditValueChanged lists a file's images, or the form closes when no resources
        /// exist.
        /// </summary>
        public ProjectResourceSelectorEditorView(IProjectImagePickerOwner owner) {
            this.owner = owner;
            resourceList.SelectionMode = SelectionMode.MultiExtended;
            resourceList.CheckMode = CheckMode.Multiple;
            resourceList.CheckStyle = CheckStyles.Radio;
            resxCombo.EditValueChanged += ResxCombo_EditValueChanged;
            resourceList.SelectedValueChanged += ResourceList_SelectedValueChanged;
            owner.DesignTimeContext.Form.ShowWaitPanel();
        }
        /// <summary>
        /// Runs the base handling first, then hides these two layout items whatever the mode is.
        /// </summary>
        protected override void OnContentShowModeChanged(ImagePickerContentShowMode value) {
            base.OnContentShowModeChanged(value);
            this.layoutControlItem2.Visibility = LayoutVisibility.Never;
            this.emptySpaceItem1.Visibility = LayoutVisibility.Never;
        }
        /// <summary>
        /// The compatibility group's visibility maps true to Always. The search control is enabled
        /// only while UseLocalResource is false, and the project check edit shows the inverse of
        /// the local one.
        /// </summary>
        public override void InitializeViewModel<T>(object value, Type valueType, IServiceProvider sp, T viewModel) {
            mvvmContext1.SetViewModel(typeof(T), viewModel);
            mvvmContext1.OfType<T>()
                .BindCommand(okButton, x => x.Apply())
                .BindCommand(clearButton, x => x.Clear())
                .SetBinding(imagePanel, panel => panel.Image, x => x.DisplayImage)
                .SetBinding(imagePanel, panel => panel.Size, x => x.ClientSize)
                .SetBinding(compIssuesLayoutGroup, group => group.Visibility, x => x.CompatibilityIssuesVisibility, x => x ? LayoutVisibility.Always : LayoutVisibility.Never, x => x == LayoutVisibility.Always)
                .SetBinding(compIssuesTextLabel, label => label.Text, x => x.CompatibilityIssues)
                .SetBinding(searchControl1, control => control.Enabled, x => x.UseLocalResource, x => !x, x => !x)
                .SetBinding(ceLocalResource, edit => edit.Checked, x => x.UseLocalResource)
                .SetBinding(ceProjectResource, edit => edit.Checked, x => x.UseLocalResource, x => !x, x => !x);
        }
        /// <summary>
        /// Groups researcher pairs by their Value into one ProjectResourceInfo each. For example,
        /// pairs ("a","R1"), ("b","R1"), ("c","R2") give R1 with two images and R2 with one. Pairs
        /// with an empty Key are skipped.
        /// </summary>
        public override void LoadResources() {
            ImageResearcher researcher = new ImageResearcher(Project, owner.ServiceProvider, owner.Type.FullName);
            researcher.Refresh();

            List<KeyValuePair<string, string>> resources = researcher.ImageResourceCollection;
            ProjectResourceCollection resouceList = new ProjectResourceCollection();
            foreach (var item in resources) {
                if (!String.IsNullOrEmpty(item.Key)) {
                    // The first pair with a given Value creates and adds that group, and later
                    // pairs reuse it through this linear search.
                    ProjectResourceInfo projectResourceInfo = resouceList.FirstOrDefault(x => x.ResourceName == item.Value);
                    if (projectResourceInfo == null) {
                        projectResourceInfo = new ProjectResourceInfo(item.Value);
                        resouceList.Add(projectResourceInfo);
                    }
                    // An InconsistentProjectStateException drops only this image. Its group stays
                    // listed even if it ends up empty, and InitImageList then disables the list.
                    try {
                        projectResourceInfo.Add(new ProjectImage(owner.ServiceProvider, item.Key, item.Value, owner.Type.FullName));
                    } catch(InconsistentProjectStateException) {
                    }
                }
            }
            InitResourceFileList(resouceList);
        }
        /// <summary>
        /// Import... adds the chosen image files to the resource file shown (written at once, each file copied into the
        /// project) and lists that file's images again.
        /// </summary>
        protected override void Import() {
            // Read before LoadResources, which rebuilds the combo and moves it to the first file.
            string resourceName = ProjectResourceName;
            using(OpenFileDialog dialog = OpenImageFileHelper.Factory[owner.Type == typeof(SvgImage) ? ImageCollectionItemKind.Svg : ImageCollectionItemKind.Image].CreateOpenDialog(true, true)) {
                if(dialog.ShowDialog() != DialogResult.OK) return;
                var helper = new ImagePickerAddon.ResourceHelper(owner.ServiceProvider);
                // First throws if no resource of the helper matches the shown file's name.
                helper.SelectedResource = helper.Resources.First(x => ImageResearcher.GetClassName(Project, x) == resourceName);
                helper.ImportResources(dialog.FileNames);
            }
            LoadResources();
            // Looked up again by name because LoadResources built new info objects.
            var resourceInfo = ((ProjectResourceCollection)resxCombo.Properties.DataSource).First(x => x.ResourceName == resourceName);
            resxCombo.EditValue = resourceInfo;
            InitImageList(resourceInfo); // the combo raises no change for a file of the name it shows
        }
        /// <summary>
        /// A null result is not cached, so the service is asked again on the next access.
        /// </summary>
        IProject Project {
            get {
                if(projectCore != null)
                    return projectCore;
                IProjectItem item = VisualStudioInterop.GetService<IProjectItem>(owner.ServiceProvider);
                projectCore = item?.ContainingProject;
                return projectCore;
            }
        }
        /// <summary>
        /// A value that is not a ProjectResourceInfo, such as null, changes nothing and leaves the
        /// wait panel up.
        /// </summary>
        void ResxCombo_EditValueChanged(object sender, EventArgs e) {
            var resourceInfo = resxCombo.EditValue as ProjectResourceInfo;
            if(resourceInfo == null) return;

            InitImageList(resourceInfo);
            owner.DesignTimeContext.Form.HideWaitPanel();
        }
        /// <summary>
        /// An empty collection shows a message and closes the form with Cancel. Otherwise,
        /// selecting the first file raises EditValueChanged, which fills the image list.
        /// </summary>
        public void InitResourceFileList(ProjectResourceCollection resouceList) {
            if(resouceList.Count == 0) {
                XtraDesignMessageBox.Show(GetMessageResourcesNotFoundArgs());
                owner.DesignTimeContext.Form.Close(DialogResult.Cancel);
                return;
            }

            resxCombo.Properties.DataSource = resouceList;
            resxCombo.EditValue = resouceList.First();
        }
        /// <summary>
        /// The box is made topmost once its form has been shown, so it is not hidden behind the
        /// designer form.
        /// </summary>
        XtraMessageBoxArgs GetMessageResourcesNotFoundArgs() {
            XtraMessageBoxArgs args = new XtraMessageBoxArgs(owner: owner.DesignTimeContext.Form as IWin32Window, caption: "Information", text: "Resources not found.", buttons: XtraMessageHelper.MessageBoxButtonsToDialogResults(MessageBoxButtons.OK));
            args.ImageOptions.MessageBoxIcon = MessageBoxIcon.Asterisk;
            args.Showing += (sender, e) => {
                e.MessageBoxForm.Shown += (a, c) => {
                    e.MessageBoxForm.TopMost = e.MessageBoxForm.TopLevel = true;
                };
            };
            return args;
        }
        /// <summary>
        /// Rebuilds the rows from scratch. An empty file leaves the list empty and disabled.
        /// Outside a collection editor, rows the owner reports as selected start checked.
        /// </summary>
        protected virtual void InitImageList(ProjectResourceInfo resourceInfo) {
            resourceList.Items.Clear();
            resourceList.Enabled = resourceInfo.Count != 0;
            if(resourceInfo.Count == 0) return;

            foreach(ProjectImage p in resourceInfo) {
                CheckedListBoxItem item = new CheckedListBoxItem(p);
                if(!owner.DesignTimeContext.InCollectionEditor && owner.IsSelected(p))
                    item.CheckState = CheckState.Checked;
                resourceList.Items.Add(item);
            }
        }
        /// <summary>
        /// SVG images are rendered to a bitmap for the panel. A row with no image keeps the
        /// previous preview.
        /// </summary>
        void ResourceList_SelectedValueChanged(object sender, EventArgs e) {
            var val = GetImage()?.Image;
            if(val is null) return;
            if(owner.Type == typeof(SvgImage)) imagePanel.Image = (val as SvgImage)?.Render();
            else imagePanel.Image = val as Image;
        }
        ProjectImage GetImage() { return (resourceList.SelectedItem as CheckedListBoxItem)?.Value as ProjectImage; }
        /// <summary>
        /// Returns null when GetValues finds no valid selection. Otherwise it wraps each checked
        /// image as an SVG or bitmap info, chosen by the owner's type, using the image's name for
        /// both name arguments.
        /// </summary>
        public override IEnumerable<IImageInfo<object>> CheckedResources {
            get {
                var resInfo = GetValues();
                if(resInfo != null) {
                    List<IImageInfo<object>> edit = new List<IImageInfo<object>>();
                    foreach(ProjectImage img in resInfo) {
                        IImageInfo<object> editimg;
                        if (owner.Type == typeof(SvgImage))
                            editimg = new ProjectSvgImageInfo(img.Name,new SvgBitmap((SvgImage)img.Image),img.ParentType,img.Name);
                        else editimg = new ProjectImageInfo(img.Name, (Image)img.Image, img.ParentType, img.Name);
                        edit.Add(editimg);
                    }
                    return edit;
                }
                return null;
            }
        }
        /// <summary>
        /// Requires a shown file and at least one selected row, but the result holds the checked
        /// rows, which may differ from the selected ones.
        /// </summary>
        ProjectResourceInfo GetValues() {
            if(!IsValidSelection) return null;

            ProjectResourceInfo res = new ProjectResourceInfo(ProjectResourceName);
            foreach(CheckedListBoxItem item in resourceList.CheckedItems) {
                res.Add((ProjectImage)item.Value);
            }
            return res;
        }
        /// <summary>
        /// Empty string when the combo holds no resource file.
        /// </summary>
        string ProjectResourceName {
            get {
                var info = resxCombo.EditValue as ProjectResourceInfo;
                if(info == null) return string.Empty;
                return info.ResourceName;
            }
        }
        bool IsValidSelection {
            get {
                if(resxCombo.EditValue == null) return false;
                if(resourceList.SelectedItems == null || resourceList.SelectedItems.Count == 0) return false;

                return true;
            }
        }
        /// <summary>
        /// Same result as CheckedResources, including null.
        /// </summary>
        public override IEnumerable<IImageInfo<object>> GetValue() { return CheckedResources; }
    }
}
