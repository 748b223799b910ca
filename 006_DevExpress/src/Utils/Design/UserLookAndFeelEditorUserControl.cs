/*
 * Hosts a property grid for editing a UserLookAndFeel, laid out with two hyperlink labels. Init
 * wraps the value in a POCO view model, registers it with the MVVM context and binds the grid's
 * SelectedObject to the view model's object, which ResultValue later reads back. StoreProperties
 * and RestoreProperties persist only the grid's sort mode. ResultValue and the project settings
 * link both rely on state that Init sets, so Init has to run first.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data.Utils;
using DevExpress.LookAndFeel;
using DevExpress.XtraDataLayout;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Designer.Utils;
using DevExpress.XtraLayout;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.MVVM;
using DevExpress.Utils.MVVM.Internal;
using System.Linq;
namespace DevExpress.Utils.Design {
    public class UserLookAndFeelEditorUserControl : XtraUserControl {
        IServiceProvider serviceProvider;
        const string PropertyGridSort = "PropertyGridSort";
        System.ComponentModel.IContainer components;
        public DataLayoutControl dataLayoutControl1;
        public HyperlinkLabelControl learnMoreHyperlink;
        public HyperlinkLabelControl projectSettingsHyperlink;
        public DXPropertyGridEx propertyGrid;
        public LayoutControlGroup Root;
        public LayoutControlItem lciProjectSettingsHyperlink;
        public LayoutControlItem lciPropertyGrid;
        public LayoutControlItem lciLearnMoreHyperlink;
        MVVMContext mvvmContext1;

        public UserLookAndFeelEditorUserControl() {
            InitializeComponent();
        }
        /// <summary>
        /// The service provider is kept for the project settings link. The view model is handed to
        /// the context before the binding is set, so the fluent API can find a view model of that
        /// type.
        /// </summary>
        public void Init(UserLookAndFeel value, IServiceProvider serviceProvider) {
            this.serviceProvider = serviceProvider;
            var vm = POCOSource.Create<UserLookAndFeelEditorViewModel>(() => new UserLookAndFeelEditorViewModel(value));
            mvvmContext1.SetViewModel(typeof(UserLookAndFeelEditorViewModel), vm);
            var fluentAPI = mvvmContext1.OfType<UserLookAndFeelEditorViewModel>();
            fluentAPI.SetBinding(propertyGrid, x => x.SelectedObject, x => x.UserLookAndFeel);
            // In design mode the method returns right after binding, so the full layout stays
            // visible. Otherwise the grid caption and both hyperlink items are hidden, which
            // leaves only the grid.
            if(DesignTimeTools.IsDesignMode)
                return;
            lciPropertyGrid.TextVisible = false;
            lciLearnMoreHyperlink.Visibility = XtraLayout.Utils.LayoutVisibility.Never;
            lciProjectSettingsHyperlink.Visibility = XtraLayout.Utils.LayoutVisibility.Never;
        }
        /// <summary>
        /// Returns the instance passed to Init, since only the view model constructor assigns it.
        /// </summary>
        public UserLookAndFeel ResultValue {
            get { return mvvmContext1.OfType<UserLookAndFeelEditorViewModel>().ViewModel.UserLookAndFeel; }
        }
        public void RestoreProperties(PropertyStore store) {
            // The grid's current sort serves as the default, so a store that lacks the key leaves
            // the sort unchanged.
            PropertySort ps = (PropertySort)store.RestoreProperty(PropertyGridSort, typeof(PropertySort), propertyGrid.PropertySort);
            propertyGrid.PropertySort = ps;
        }
        public void StoreProperties(PropertyStore store) {
            store.AddProperty(PropertyGridSort, propertyGrid.PropertySort);
        }
        /// <summary>
        /// Closes the hosting form first, if there is one. It then hands ShowSettingsDesigner to
        /// the BeginInvoke extension, with the stored provider as its argument.
        /// </summary>
        void projectSettingsHyperlink_HyperlinkClick(object sender, DevExpress.Utils.HyperlinkClickEventArgs e) {
            Form frm = FindForm();
            if(frm != null)
                frm.Close();
            serviceProvider.BeginInvoke(x => {
                ShowSettingsDesigner(x);
            }, serviceProvider);
        }
        void ShowSettingsDesigner(IServiceProvider provider) {
            WinFormsSettingsDesigner.Show(provider);
        }

        /// <summary>
        /// Marks the link as visited, then starts the target carried in the event args.
        /// </summary>
        void learnMoreHyperlink_HyperlinkClick(object sender, DevExpress.Utils.HyperlinkClickEventArgs e) {
            learnMoreHyperlink.LinkVisited = true;
            SafeProcess.Start(e.Link);
        }
        protected override void Dispose(bool disposing) {
            if(disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }
        void InitializeComponent() {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UserLookAndFeelEditorUserControl));
            dataLayoutControl1 = new DataLayoutControl();
            learnMoreHyperlink = new HyperlinkLabelControl();
            projectSettingsHyperlink = new HyperlinkLabelControl();
            propertyGrid = new DXPropertyGridEx();
            Root = new LayoutControlGroup();
            lciProjectSettingsHyperlink = new LayoutControlItem();
            lciPropertyGrid = new LayoutControlItem();
            lciLearnMoreHyperlink = new LayoutControlItem();
            mvvmContext1 = new MVVMContext(components);
            ((System.ComponentModel.ISupportInitialize)dataLayoutControl1).BeginInit();
            dataLayoutControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)Root).BeginInit();
            ((System.ComponentModel.ISupportInitialize)lciProjectSettingsHyperlink).BeginInit();
            ((System.ComponentModel.ISupportInitialize)lciPropertyGrid).BeginInit();
            ((System.ComponentModel.ISupportInitialize)lciLearnMoreHyperlink).BeginInit();
            ((System.ComponentModel.ISupportInitialize)mvvmContext1).BeginInit();
            SuspendLayout();
            // 
            // dataLayoutControl1
            // 
            dataLayoutControl1.AllowCustomization = false;
            dataLayoutControl1.Appearance.Control.Font = new Font("Segoe UI", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(204)));
            dataLayoutControl1.Appearance.Control.Options.UseFont = true;
            dataLayoutControl1.Controls.Add(learnMoreHyperlink);
            dataLayoutControl1.Controls.Add(projectSettingsHyperlink);
            dataLayoutControl1.Controls.Add(propertyGrid);
            dataLayoutControl1.Dock = DockStyle.Fill;
            dataLayoutControl1.Location = new Point(0, 0);
            dataLayoutControl1.Name = "dataLayoutControl1";
            dataLayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = new Rectangle(4430, 1182, 650, 400);
            dataLayoutControl1.Root = Root;
            dataLayoutControl1.Size = new Size(543, 410);
            dataLayoutControl1.TabIndex = 14;
            dataLayoutControl1.Text = "dataLayoutControl1";
            // 
            // learnMoreHyperlink
            // 
            learnMoreHyperlink.Appearance.LinkColor = DXSkinColors.ForeColors.ControlText;
            learnMoreHyperlink.Appearance.Options.UseLinkColor = true;
            learnMoreHyperlink.Appearance.Options.UsePressedColor = true;
            learnMoreHyperlink.Appearance.PressedColor = DXSkinColors.ForeColors.ControlText;
            learnMoreHyperlink.AppearanceHovered.LinkColor = DXSkinColors.ForeColors.Question;
            learnMoreHyperlink.AppearanceHovered.Options.UseLinkColor = true;
            learnMoreHyperlink.AutoSizeMode = LabelAutoSizeMode.Vertical;
            learnMoreHyperlink.Location = new Point(12, 94);
            learnMoreHyperlink.Name = "learnMoreHyperlink";
            learnMoreHyperlink.Size = new Size(519, 65);
            learnMoreHyperlink.StyleController = dataLayoutControl1;
            learnMoreHyperlink.TabIndex = 17;
            learnMoreHyperlink.Text = resources.GetString("learnMoreHyperlink.Text");
            learnMoreHyperlink.HyperlinkClick += new HyperlinkClickEventHandler(learnMoreHyperlink_HyperlinkClick);
            // 
            // projectSettingsHyperlink
            // 
            projectSettingsHyperlink.Appearance.LinkColor = DXSkinColors.ForeColors.ControlText;
            projectSettingsHyperlink.Appearance.Options.UseLinkColor = true;
            projectSettingsHyperlink.Appearance.Options.UsePressedColor = true;
            projectSettingsHyperlink.Appearance.PressedColor = DXSkinColors.ForeColors.ControlText;
            projectSettingsHyperlink.AppearanceHovered.LinkColor = DXSkinColors.ForeColors.Question;
            projectSettingsHyperlink.AppearanceHovered.Options.UseLinkColor = true;
            projectSettingsHyperlink.AutoSizeMode = LabelAutoSizeMode.Vertical;
            projectSettingsHyperlink.Location = new Point(12, 12);
            projectSettingsHyperlink.Name = "projectSettingsHyperlink";
            projectSettingsHyperlink.Size = new Size(519, 78);
            projectSettingsHyperlink.StyleController = dataLayoutControl1;
            projectSettingsHyperlink.TabIndex = 16;
            projectSettingsHyperlink.Text = resources.GetString("projectSettingsHyperlink.Text");
            projectSettingsHyperlink.HyperlinkClick += new HyperlinkClickEventHandler(projectSettingsHyperlink_HyperlinkClick);
            // 
            // propertyGrid
            // 
            propertyGrid.DisabledItemForeColor = Color.FromArgb(127, 27, 41, 62);
            propertyGrid.DrawFlat = false;
            propertyGrid.Font = new Font("Segoe UI", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(204)));
            propertyGrid.Location = new Point(12, 179);
            propertyGrid.Name = "propertyGrid";
            propertyGrid.ShowSearchPanel = true;
            propertyGrid.Size = new Size(519, 219);
            propertyGrid.TabIndex = 12;
            // 
            // Root
            // 
            Root.AppearanceItemCaption.Font = new Font("Segoe UI", 8.25F);
            Root.AppearanceItemCaption.Options.UseFont = true;
            Root.EnableIndentsWithoutBorders = DefaultBoolean.True;
            Root.GroupBordersVisible = false;
            Root.Items.AddRange(new BaseLayoutItem[] {
                lciProjectSettingsHyperlink,
                lciPropertyGrid,
                lciLearnMoreHyperlink});
            Root.Name = "Root";
            Root.Size = new Size(543, 410);
            Root.TextVisible = false;
            // 
            // lciProjectSettingsHyperlink
            // 
            lciProjectSettingsHyperlink.Control = projectSettingsHyperlink;
            lciProjectSettingsHyperlink.Location = new Point(0, 0);
            lciProjectSettingsHyperlink.Name = "lciProjectSettingsHyperlink";
            lciProjectSettingsHyperlink.Size = new Size(523, 82);
            lciProjectSettingsHyperlink.TextSize = new Size(0, 0);
            lciProjectSettingsHyperlink.TextVisible = false;
            // 
            // lciPropertyGrid
            // 
            lciPropertyGrid.Control = propertyGrid;
            lciPropertyGrid.Location = new Point(0, 151);
            lciPropertyGrid.Name = "lciPropertyGrid";
            lciPropertyGrid.Size = new Size(523, 239);
            lciPropertyGrid.Text = "If you want to change Look and Feel settings for this individual control, use the settings below.";
            lciPropertyGrid.TextLocation = Locations.Top;
            lciPropertyGrid.TextSize = new Size(492, 13);
            // 
            // lciLearnMoreHyperlink
            // 
            lciLearnMoreHyperlink.Control = learnMoreHyperlink;
            lciLearnMoreHyperlink.Location = new Point(0, 82);
            lciLearnMoreHyperlink.Name = "lciLearnMoreHyperlink";
            lciLearnMoreHyperlink.Size = new Size(523, 69);
            lciLearnMoreHyperlink.TextSize = new Size(0, 0);
            lciLearnMoreHyperlink.TextVisible = false;
            // 
            // mvvmContext1
            // 
            mvvmContext1.ContainerControl = this;
            // 
            // UserLookAndFeelEditorUserControl
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(dataLayoutControl1);
            Name = "UserLookAndFeelEditorUserControl";
            Size = new Size(543, 410);
            ((System.ComponentModel.ISupportInitialize)dataLayoutControl1).EndInit();
            dataLayoutControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)Root).EndInit();
            ((System.ComponentModel.ISupportInitialize)lciProjectSettingsHyperlink).EndInit();
            ((System.ComponentModel.ISupportInitialize)lciPropertyGrid).EndInit();
            ((System.ComponentModel.ISupportInitialize)lciLearnMoreHyperlink).EndInit();
            ((System.ComponentModel.ISupportInitialize)mvvmContext1).EndInit();
            ResumeLayout(false);
        }
    }
    /// <summary>
    /// Holds the object the grid edits. Its setter is private, so only this constructor assigns it.
    /// </summary>
    public class UserLookAndFeelEditorViewModel {
        public UserLookAndFeelEditorViewModel(UserLookAndFeel userLookAndFeel) {
            UserLookAndFeel = userLookAndFeel;
        }
        public UserLookAndFeel UserLookAndFeel { get; private set; }
    }
}
