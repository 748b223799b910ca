namespace DevExpress.Utils.Design.ImagePickerAddon {
    partial class AddToResourceDialogControl {
        DevExpress.XtraEditors.ComboBoxEdit cbProject;
        DevExpress.XtraEditors.TextEdit teName;
        public AddToResourceDialogControl(System.Collections.Generic.IEnumerable<DevExpress.VisualStudioInterop.Base.IProject> projects, string activeProjName, string resourceName, ImageOptions image) {
            this.Padding = new System.Windows.Forms.Padding(20);

            // Layout
            DevExpress.XtraEditors.PanelControl top = new DevExpress.XtraEditors.PanelControl() {
                BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder,
                Dock = System.Windows.Forms.DockStyle.Top,
                Height = 80
            };
            DevExpress.XtraEditors.PanelControl fill = new DevExpress.XtraEditors.PanelControl() {
                BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder,
                Padding = new System.Windows.Forms.Padding(20, 0, 0, 0),
                Dock = System.Windows.Forms.DockStyle.Fill
            };
            DevExpress.XtraEditors.PictureEdit picture = new DevExpress.XtraEditors.PictureEdit() {
                Dock = System.Windows.Forms.DockStyle.Left,
                Size = new System.Drawing.Size(80, 80)
            };
            DevExpress.XtraEditors.LabelControl lbl1 = new DevExpress.XtraEditors.LabelControl() {
                Padding = new System.Windows.Forms.Padding(0, 0, 0, 2),
                Dock = System.Windows.Forms.DockStyle.Top
            };
            DevExpress.XtraEditors.LabelControl lbl2 = new DevExpress.XtraEditors.LabelControl() {
                Padding = new System.Windows.Forms.Padding(0, 10, 0, 2),
                Dock = System.Windows.Forms.DockStyle.Top
            };
            DevExpress.XtraEditors.LabelControl lmlInfo = new DevExpress.XtraEditors.LabelControl() {
                Padding = new System.Windows.Forms.Padding(0, 20, 0, 0),
                Dock = System.Windows.Forms.DockStyle.Top,
                AutoSizeMode = XtraEditors.LabelAutoSizeMode.Vertical
            };
            picture.Properties.AllowFocused = false;
            picture.Properties.ShowMenu = false;
            picture.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            picture.EditValue = image.Image;
            if(image.HasSvgImage)
                picture.SvgImage = image.SvgImage;
            lbl1.Text = "Project:";
            lbl2.Text = "Resource name:";
            lmlInfo.Text = "Image Picker images can be added only to projects whose Forms or UserControls are currently open in Visual Studio designer.";

            cbProject = new DevExpress.XtraEditors.ComboBoxEdit() {
                Dock = System.Windows.Forms.DockStyle.Top
            };
            cbProject.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            teName = new DevExpress.XtraEditors.TextEdit() {
                Dock = System.Windows.Forms.DockStyle.Top,
            };

            this.Controls.Add(lmlInfo);
            fill.Controls.Add(teName);
            fill.Controls.Add(lbl2);
            fill.Controls.Add(cbProject);
            fill.Controls.Add(lbl1);
            top.Controls.Add(fill);
            top.Controls.Add(picture);
            this.Controls.Add(top);

            teName.Text = resourceName;

            object selectedItem = null;
            foreach(DevExpress.VisualStudioInterop.Base.IProject proj in projects) {
                ProjectItemWrapper wrapper = new ProjectItemWrapper(proj);
                cbProject.Properties.Items.Add(wrapper);
                if(activeProjName != string.Empty && proj.Name == activeProjName)
                    selectedItem = wrapper;
            }
            if(selectedItem != null)
                cbProject.SelectedItem = selectedItem;
            else
                cbProject.SelectedIndex = 0;

            teName.Focus();

            ClientSize = new System.Drawing.Size(364, 162);
        }


        public DevExpress.VisualStudioInterop.Base.IProject GetSelectedProject() {
            return (cbProject.SelectedItem as ProjectItemWrapper).Project;
        }
        public string GetResourceName() {
            return teName.Text;
        }

        private class ProjectItemWrapper {
            public DevExpress.VisualStudioInterop.Base.IProject Project { get; private set; }
            public ProjectItemWrapper(DevExpress.VisualStudioInterop.Base.IProject proj) {
                Project = proj;
            }
            public override string ToString() {
                if(Project == null)
                    return "no project";
                return Project.Name;
            }
        }
    }
}
