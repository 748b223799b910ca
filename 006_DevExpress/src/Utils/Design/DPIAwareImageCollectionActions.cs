/*
 * Supplies the design-time commands that fill an image collection from disk, the image gallery,
 * project resources or referenced assemblies, and a smart-tag action that turns a plain
 * ImageCollection into a DPIAwareImageCollection. FillCommandList wraps each loader in a Command
 * bound to one collection, so the caller later just invokes Execute. The gallery, project and
 * assembly loaders go through ImageCollectionFactory.Default with a design-time context whose
 * ApplyAction merges the picked images through ImageCollectionUtils.DoMerge. The disk loader adds
 * each chosen file directly instead. The conversion asks for confirmation first and shows any
 * exception in a message box instead of letting it escape.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Windows.Forms;
using DevExpress.Design.Properties;
using DevExpress.Utils;
using DevExpress.Utils.About;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public static class DPIAwareImageCollectionActions {
        /// <summary>
        /// Adds one entry per file chosen in the multi-select dialog, keyed by the file name
        /// without its directory. Cancelling the dialog leaves the collection unchanged. Unlike the
        /// other loaders, it bypasses the factory and DoMerge.
        /// </summary>
        static void AddImage(IImageCollection collection) {
            using(OpenFileDialog dialog = OpenImageFileHelper.Factory[ImageCollectionItemKind.DevExpress_Images].CreateOpenDialog(true, true)) {
                if(dialog.ShowDialog() == DialogResult.OK) {
                    Array.ForEach(dialog.FileNames, file => {
                        collection.AddImage(ImageCollection.ImageFromFile(file), Path.GetFileName(file));
                    });
                }
            }
        }
        /// <summary>
        /// The collection's own Site serves as the service provider, and the context is built with
        /// isReadOnly false and inCollectionEditor true. The factory runs ApplyAction only when the
        /// picker returns a non-null result, so cancelling merges nothing.
        /// </summary>
        static void OnLoadFromProjectResources(IImageCollection collection) {
            ImageCollectionFactory.Default.GetItemFactory(typeof(ProjectImageInfo))
                .Create(new ImageCollectionDesignTimeContext((IComponent)collection, ((IComponent)collection).Site, false, true) { 
                    ApplyAction = new Action<System.Collections.Generic.IEnumerable<IImageInfo<object>>, Type, bool>((result, type, preserveSelected) => {
                        ImageCollectionUtils.DoMerge((IImageCollectionBase)collection, result, type, preserveSelected);
                    }),
                });
        }
        /// <summary>
        /// Same flow as the project-resource loader, except that the third argument marks the
        /// context read-only.
        /// </summary>
        static void OnLoadFromGallery(IImageCollection collection) {
            ImageCollectionFactory.Default.GetItemFactory(typeof(DXGalleryImageInfo))
                .Create(new ImageCollectionDesignTimeContext((IComponent)collection, ((IComponent)collection).Site, true, true) {
                    ApplyAction = (result, type, preserveSelected) => ImageCollectionUtils.DoMerge((IImageCollectionBase)collection, result, type, preserveSelected),
                });
        }
        static void OnLoadFromReferencedAssemblies(IImageCollection collection) {
            ImageCollectionFactory.Default.GetItemFactory(typeof(SolutionImageInfo))
                .Create(new ImageCollectionDesignTimeContext((IComponent)collection, ((IComponent)collection).Site, false, true) {
                    ApplyAction = (result, type, preserveSelected) => ImageCollectionUtils.DoMerge((IImageCollectionBase)collection, result, type, preserveSelected),
                });
        }
        /// <summary>
        /// Commands reach fillAction in a fixed order: disk, gallery, project resources, referenced
        /// assemblies.
        /// </summary>
        internal static void FillCommandList(IImageCollection imageList, Action<Command> fillAction) {
            fillAction(new Command(imageList, Resources.LoadFromDiskCommand, AddImage));
            fillAction(new Command(imageList, Resources.LoadFromDevExpressGalleryCommand, OnLoadFromGallery));
            fillAction(new Command(imageList, Resources.LoadFromProjectResourcesCommand, OnLoadFromProjectResources));
            fillAction(new Command(imageList, Resources.LoadFromAssemblyCommand, OnLoadFromReferencedAssemblies));
        }

        /// <summary>
        /// Binds one loader to the collection captured at construction, so Execute needs no
        /// arguments. The constructor is internal, so outside code receives instances only from
        /// FillCommandList.
        /// </summary>
        public class Command {
            readonly string text;
            readonly Action<IImageCollection> action;
            readonly IImageCollection collection;
            internal Command(IImageCollection collection, string text, Action<IImageCollection> action) {
                this.collection = collection;
                this.text = text;
                this.action = action;
            }
            public void Execute() { action.Invoke(collection); }
            public string Text {
                get { return text; }
            }
        }
    }
    /// <summary>
    /// Smart-tag list for a plain ImageCollection that appends a "convert to" category holding one
    /// conversion command after the base items.
    /// </summary>
    public class ImageCollectionActionList : ImageCollectionActionListBase {
        public ImageCollectionActionList(IImageCollectionBase collection, ComponentDesigner designer)
            : base(collection, designer) { }
        public override DesignerActionItemCollection GetSortedActionItems() {
            DesignerActionItemCollection list = base.GetSortedActionItems();
            list.Add(new DesignerActionHeaderItem(Resources.ConvertToCategoryName, Resources.ConvertToCategoryName));
            // The target method is named by a string and looked up when the item is invoked, so
            // renaming ToDPIAwareImageCollection silently breaks this item without a compile
            // error.
            list.Add(new DesignerActionMethodItem(this, "ToDPIAwareImageCollection", Resources.ConvertToDPIAwareImageCollectionCommand, Resources.ConvertToCategoryName));
            return list;
        }
        /// <summary>
        /// Any answer other than Yes returns without changes. On Yes, the old settings are copied
        /// into a new DPIAwareImageCollection through Assign, and the new collection takes the old
        /// component's place. Only the exception message is shown to the user.
        /// </summary>
        void ToDPIAwareImageCollection() {
            var msg = string.Format(Resources.ConvertImageCollectionToDPIAwareImageCollectionMessage, Environment.NewLine);
            if(XtraDesignMessageBox.Show(Style, msg, Resources.WarningLiteral,
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
            try {
                UAlgo.Default.DoEvent(10, 1, "ImageCollection:Convert into DPIAwareImageCollection");
                new ConvertTo<ImageCollection, DPIAwareImageCollection>(DesignerHost, (old, @new) => { @new.Assign(old); }).Convert(Collection);
            } catch(Exception ex) {
                XtraDesignMessageBox.Show(Style, ex.Message);
            }
        }
        /// <summary>
        /// Hides the base property behind a cast. If the wrapped collection is not an
        /// ImageCollection, the getter throws InvalidCastException.
        /// </summary>
        public new ImageCollection Collection {
            get { return (ImageCollection)base.Collection; }
        }
    }
}
