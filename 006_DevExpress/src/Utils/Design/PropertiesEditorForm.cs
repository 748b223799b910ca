/*
 * Builds the generic "All Properties" designer for a component. Its form's navigation shows Main,
 * then an Options page when the object has a RepositoryItem-typed property, then Appearances. The
 * Appearances page lists each AppearanceObject reachable through browsable properties. A
 * depth-limited recursive walk finds them and keeps the shallowest path for each. A smart-tag
 * action opens the form modally, and a helper lets other code trigger that action, or "Run
 * Designer", by display name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using DevExpress.Utils.Controls;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraBars.Navigation;
using DevExpress.XtraEditors.Design;
using DevExpress.XtraEditors.Designer.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
    public class PropertiesEditorForm : BaseDesignerForm {

        public PropertiesEditorForm() : base() {
            InitializeComponent();
        }
        protected override string RegistryStorePath { get { return base.RegistryStorePath + "CommonDesigner"; } }

        protected override void CreateDesigner() {
            ActiveDesigner = new PropertiesEditorDesigner(this);
        }
        /// <summary>
        /// When the object has a RepositoryItem-typed property, the editor opens on the Options
        /// page; either way, the header of the first navigation element is then hidden.
        /// </summary>
        public override void InitEditingObject(object editingObject) {
            if(EditingObjectContainsRepositoryItem(editingObject)) {
                base.InitEditingObject(editingObject, "Options");
            } else base.InitEditingObject(editingObject);
            NavBar.Elements.First().HeaderVisible = false;
        }
        /// <summary>
        /// Uses the argument when given, otherwise the component being edited; returns true when
        /// any property's type is RepositoryItem or derives from it.
        /// </summary>
        internal bool EditingObjectContainsRepositoryItem(object editingObject = null) {
            if(editingObject == null && EditingComponent == null) return false;
            return TypeDescriptor.GetProperties(editingObject ?? EditingComponent).Cast<PropertyDescriptor>().Any(x => typeof(RepositoryItem).IsAssignableFrom(x.PropertyType));
        }

        #region IDisposable members
        protected override void Dispose(bool disposing) {
            if(disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        private System.ComponentModel.IContainer components;

        #endregion
        #region Windows Form Designer generated code

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.MinimumSize = new System.Drawing.Size(400, 300);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Text = "Form1";
        }

        #endregion
    }
    public class PropertiesEditorDesigner : BaseDesigner {
        PropertiesEditorForm editor;
        public PropertiesEditorDesigner(PropertiesEditorForm editor)
            : base() {
            this.editor = editor;
        }
        public override void Dispose() {
            editor = null;
            base.Dispose();
        }
        /// <summary>
        /// Static cache shared by all designers, so the resource image strip is loaded only once.
        /// </summary>
        static object imagesCore;
        public static object Images {
            get {
                if(imagesCore == null) imagesCore = ImageHelper.CreateImageCollectionFromResources("DevExpress.Design.Utils.PropertiesEditor.icons16x16.png", typeof(PropertiesEditorDesigner).Assembly, new Size(16, 16));
                return imagesCore;
            }
        }
        public static Image PropertiesImage { get { return ImageCollection.GetImageListImage(Images, 1); } }
        public static Image OptionsImage { get { return ImageCollection.GetImageListImage(Images, 0); } }
        public static Image AppearancesImage { get { return ImageCollection.GetImageListImage(Images, 2); } }
        protected override object SmallImageList {
            get {
                return Images;
            }
        }
        /// <summary>
        /// The Options group uses the same RepositoryItem check as InitEditingObject, so the page
        /// chosen there exists here; after Dispose, editor is null and that group is left out.
        /// </summary>
        protected override void CreateGroups() {
            Groups.Clear();
            DesignerGroup def = Groups.Add(string.Empty, null, null, true);
            def.Add("Main", null, typeof(PropertiesFrame), null, PropertiesImage);
            if (editor != null && editor.EditingObjectContainsRepositoryItem()) def.Add("Options", null, typeof(PropertiesFrame), null, OptionsImage);
            def.Add("Appearances", null, typeof(AppearancesFrame), null, AppearancesImage);
        }
    }
    public class AppearancesFrame : DevExpress.XtraEditors.Frames.AppearancesDesignerSimple {
        BaseAppearanceCollection appearancesCore;
        public AppearancesFrame()
            : base() {
            this.SuspendLayout();
            this.splMain.SplitPosition = 300;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ResumeLayout();
        }
        protected override BaseAppearanceCollection Appearances {
            get {
                // Built from the edited component on first use and reused for the life of the
                // frame.
                if (appearancesCore == null) appearancesCore = AppearancesCollection.PopulateFrom(EditingComponent);
                return appearancesCore;
            }
        }
        protected override void InitAppearanceList(BaseAppearanceCollection appCollection) {
            AppearancesCollection appcol = appCollection as AppearancesCollection;
            lbcAppearances.BeginUpdate();
            lbcAppearances.Items.Clear();
            if (appCollection == null) return;
            foreach(string name in appcol.AppearanceNames)
                lbcAppearances.Items.Add(name);
            // Selects the first name so the property grid and preview start with an appearance.
            lbcAppearances.SelectedIndex = 0;
            lbcAppearances.EndUpdate();
        }
        protected override void SetSelectedObject() {
            base.SetSelectedObject();
            Preview.SetAppearance(SelectedObjects);
        }
        /// <summary>
        /// Maps each selected list name back to its appearance object, in selection order.
        /// </summary>
        protected override object[] SelectedObjects {
            get {
                List<object> so = new List<object>();
                foreach(int index in lbcAppearances.SelectedIndices) {
                    string name = lbcAppearances.Items[index].ToString();
                    so.Add(Appearances.GetAppearance(name));
                }
                return so.ToArray();
            }
        }
        protected override XtraTab.XtraTabControl CreateTab() {
            return FramesUtils.CreateTabProperty(this, new Control[] { pgMain }, new string[] { "Properties" });
        }
    }
    public class AppearancesCollection : BaseAppearanceCollection {
        /// <summary>
        /// Adds each found appearance under its dotted property path, e.g. "Properties.Appearance",
        /// which becomes its display name.
        /// </summary>
        public static AppearancesCollection PopulateFrom(object editingObject) {
            AppearancesCollection appearances = new AppearancesCollection();
            List<AppearanceInfo> apps = RetrieveAppearances(editingObject);
            foreach(var item in apps)
                appearances.AddAppearance(item.Location, item.Appearance);
            return appearances;
        }
        class AppearanceInfo {
            public AppearanceInfo(AppearanceObject appearance, string location, int depthLevel) {
                DepthLevel = depthLevel;
                Appearance = appearance;
                Location = location;
            }
            public string Location { get; set; }
            public int DepthLevel { get; set; }
            public AppearanceObject Appearance { get; set; }
        }
        /// <summary>
        /// Builds a new array on each access.
        /// </summary>
        static Type[] ExcludedTypes {
            get {
                return new Type[] {
                    typeof(StyleController),
                    typeof(ToolTipController)
                };
            }
        }
        public IEnumerable<string> AppearanceNames {
            get {
                return Names.Keys.OfType<string>();
            }
        }
        /// <summary>
        /// Collects AppearanceObject properties and follows other properties while depthLevel is
        /// positive or the property looks appearance-related. For example, the root is at level 2,
        /// its child objects at 1 and grandchildren at 0. Below that, only properties named with
        /// "Appearance" or typed as BaseAppearanceCollection are followed, and the level goes
        /// negative.
        /// </summary>
        static List<AppearanceInfo> RetrieveAppearances(object root, object @object = null, int depthLevel = 2, string path = "", List<object> visitedObjects = null) {
            List<AppearanceInfo> appearances = new List<AppearanceInfo>();
            if (visitedObjects == null) visitedObjects = new List<object>();
            if (@object != null) {
                // Stops on a reference back to the root or an object already in visitedObjects, so
                // such a reference adds nothing.
                if (root == @object || visitedObjects.Contains(@object)) return new List<AppearanceInfo>();
            }
            if (@object == null) @object = root;
            foreach (PropertyDescriptor pd in TypeDescriptor.GetProperties(@object)) {
                // The path is built before filtering, so nested names chain as "Parent.Child".
                string newPath = string.IsNullOrEmpty(path) ? pd.Name : path + "." + pd.Name;
                if (!AllowProperty(root, @object, pd)) continue;
                if (typeof(AppearanceObject).IsAssignableFrom(pd.PropertyType)) {
                    AppearanceObject app = (AppearanceObject)GetPropertyValue(pd, @object);
                    AddAppearanceInfo(new AppearanceInfo(app, newPath, depthLevel), appearances);
                } else {
                    if (pd.Name.Contains("Appearance") 
                        || typeof(BaseAppearanceCollection).IsAssignableFrom(pd.PropertyType) 
                        || depthLevel > 0) {
                        object value = GetPropertyValue(pd, @object);
                        if (value == null) continue;
                        List<AppearanceInfo> apps = RetrieveAppearances(root, value, depthLevel - 1, newPath);
                        foreach (var item in apps) AddAppearanceInfo(item, appearances);
                    }
                }
            }
            visitedObjects.Add(@object);
            return appearances;
        }
        /// <summary>
        /// Any exception from a getter becomes null, so one failing property does not abort the
        /// walk.
        /// </summary>
        static object GetPropertyValue(PropertyDescriptor pd, object @object) {
            try {
                return pd.GetValue(@object);
            }
            catch { return null; }
        }
        /// <summary>
        /// Entries match on the same appearance object or the same path. Matches with a lower
        /// DepthLevel, found deeper, are removed, and the new entry is added only if no match
        /// remains. An appearance held at level 0 and found again at level 1 replaces the old
        /// entry; found again at level 0 or lower, it is dropped.
        /// </summary>
        static void AddAppearanceInfo(AppearanceInfo appearance, List<AppearanceInfo> appearances) {
            var equalApps = appearances.Where(a => a.Appearance == appearance.Appearance || a.Location == appearance.Location).ToList();
            for (int i = equalApps.Count - 1; i >= 0; i--) {
                AppearanceInfo item = equalApps[i];
                if (item.DepthLevel < appearance.DepthLevel) {
                    equalApps.Remove(item);
                    appearances.Remove(item);
                }
            }
            if (equalApps.Count == 0) appearances.Add(appearance);
        }
        /// <summary>
        /// Only browsable, serialized properties pass. A nested object that is a component listed
        /// in its container yields no properties, which keeps the walk out of other components on
        /// the form. Properties typed StyleController or ToolTipController are skipped.
        /// </summary>
        static bool AllowProperty(object root, object @object, PropertyDescriptor pd) {
            if (pd.IsBrowsable && pd.SerializationVisibility != DesignerSerializationVisibility.Hidden) {
                if (@object == root || !IsFormComponent(@object))
                    return !ExcludedTypes.Contains(pd.PropertyType);
            }
            return false;
        }
        /// <summary>
        /// Controls and components without a container return false, so the walk still enters them.
        /// </summary>
        static bool IsFormComponent(object @object) {
            Component component = @object as Component;
            if (component == null || component is System.Windows.Forms.Control || component.Container == null) return false;
            System.ComponentModel.IContainer container = component.Container;
            foreach (object comp in container.Components)
                if (comp == component) return true;
            return false;
        }
        /// <summary>
        /// The name is validated before the appearance is initialized under it.
        /// </summary>
        protected virtual void AddAppearance(string name, AppearanceObject appearance) {
            ValidateAppearanceName(name);
            InitAppearance(appearance, name);
        }
    }
    public class PropertiesEditorActionList : DesignerActionList {
        public const string ActionName = "All Properties...";
        public PropertiesEditorActionList(IComponent component) : base(component) { }
        public override DesignerActionItemCollection GetSortedActionItems() {
            DesignerActionItemCollection items = new DesignerActionItemCollection();
            items.Add(new DesignerActionMethodItem(this, "EditProperties", ActionName, "", true));
            return items;
        }
        /// <summary>
        /// Component.Site must be set; its Name becomes the form caption.
        /// </summary>
        public void EditProperties() {
            EditProperties(Component, Component.Site, Component.Site.Name);
        }
        /// <summary>
        /// Hides the smart panel first, then shows the form modally, owned by the designer window
        /// found through IUIService; the using block disposes the form when the dialog closes.
        /// </summary>
        public static void EditProperties(IComponent editComponent, IServiceProvider provider, string formCaption) {
            BaseDesignerActionListGlyphHelper.HideSmartPanel(editComponent);
            IUIService uis = provider.GetService(typeof(IUIService)) as IUIService;
            PropertiesEditorForm form = new PropertiesEditorForm() { Text = formCaption };
            form.InitEditingObject(editComponent);
            using (form) {
                form.ShowDialog(BaseControlDesigner.GetDialogOwnerWindow(uis));
            }
        }
    }

    public static class DesignerActionListHelper {
        public static void InvokeDesignerEditorForm(DesignTimeEditorForm editor, System.ComponentModel.Design.IDesigner designer) {
            // PropertiesEditorForm maps to the "All Properties..." item; any other editor maps to
            // "Run Designer".
            if (editor is PropertiesEditorForm) InvokeActionMethod(PropertiesEditorActionList.ActionName, designer);
            else InvokeActionMethod("Run Designer", designer);
        }
        /// <summary>
        /// Invokes every DesignerActionMethodItem whose display name matches, across all action
        /// lists; the designer must be a ComponentDesigner.
        /// </summary>
        public static void InvokeActionMethod(string name, System.ComponentModel.Design.IDesigner designer) {
            var cm = designer as System.ComponentModel.Design.ComponentDesigner;
            foreach (System.ComponentModel.Design.DesignerActionList al in cm.ActionLists) {
                foreach (System.ComponentModel.Design.DesignerActionItem item in al.GetSortedActionItems()) {
                    if (item.DisplayName == name && item is System.ComponentModel.Design.DesignerActionMethodItem)
                        (item as System.ComponentModel.Design.DesignerActionMethodItem).Invoke();
                }
            }
        }
    }
}
