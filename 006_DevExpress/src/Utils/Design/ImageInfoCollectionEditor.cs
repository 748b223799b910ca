/*
 * Collection editors for the image info lists of SVG and universal image collections. Instead of
 * constructing items, the editor offers four load commands, each tied to a concrete info type from
 * the ImageInfoCreator for T. Choosing one routes through CreateInstance to
 * ImageCollectionItemLoadHelper.Load, which shows the matching dialog and returns the loaded
 * infos.
 */
#pragma warning disable 1591

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using DevExpress.Design.Svg.Dialogs;
using DevExpress.Design.UI;
using DevExpress.Utils;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class SvgImageInfoCollectionEditor : ImageInfoCollectionEditor<SvgImageCollection> {
        public SvgImageInfoCollectionEditor(Type type) : base(type) { }
        protected override UISettings GetCollectionEditorUISettings() {
            var settings = base.GetCollectionEditorUISettings();
            // Only the SVG editor shows item indexes in its list.
            settings.ShowItemIndexes = true;
            return settings;
        }
    }
    public class UniversalImageInfoCollectionEditor : ImageInfoCollectionEditor<UniversalImageCollection> {
        public UniversalImageInfoCollectionEditor(Type type) : base(type) { }
    }
    public class ImageInfoCollectionEditor<T> : DXCollectionEditorBase where T : IImageCollection<object, IImageInfo<object>> {
        IEnumerable<IImageInfo<object>> collection;
        public ImageInfoCollectionEditor(Type type) : base(type) { }
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            collection = value as IEnumerable<IImageInfo<object>>;
            var result = base.EditValue(context, provider, value);
            // The edited value is held only while base.EditValue runs and is cleared as soon as it
            // returns.
            collection = null;
            return result;
        }
        protected override Type[] CreateNewItemTypes() {
            return InfoCreator.Types;
        }
        /// <summary>
        /// A new creator is built on every access, from default(T), which is null when T is a
        /// reference type.
        /// </summary>
        public ImageInfoCreator InfoCreator { get { return ImageInfoCreatorFactory.CreateFor<T>(default(T)); } }

        /// <summary>
        /// Each entry's Type is the creator's concrete type for one image info interface; that Type
        /// later reaches CreateInstance, where the SVG loader matches it against
        /// ProjectSvgImageInfo, SvgImageInfo and the other concrete types.
        /// </summary>
        protected override ItemTypeInfo[] CreateNewItemTypeInfos() {
            return new[] {
                new ItemTypeInfo()
                {
                    DisplayName = "Load " + DevExpress.Design.Properties.Resources.LoadFromDiskCommand,
                    Type = InfoCreator.GetImplementedTypeFor<IImageInfo<object>>(),
                    UseDefaultDisplayNameBehavior = false,
                },
                new ItemTypeInfo()
                {
                    DisplayName = "Load " + DevExpress.Design.Properties.Resources.LoadFromDevExpressGalleryCommand,
                    Type = InfoCreator.GetImplementedTypeFor<IDXGalleryImageInfo<object>>(),
                    UseDefaultDisplayNameBehavior = false,
                },
                new ItemTypeInfo()
                {
                    DisplayName = "Load " + DevExpress.Design.Properties.Resources.LoadFromProjectResourcesCommand,
                    Type = InfoCreator.GetImplementedTypeFor<IProjectImageInfo<object>>(),
                    UseDefaultDisplayNameBehavior = false
                },
                new ItemTypeInfo()
                {
                    DisplayName = "Load " + DevExpress.Design.Properties.Resources.LoadFromAssemblyCommand,
                    Type = InfoCreator.GetImplementedTypeFor<IProjectReferenceImageInfo<object>>(),
                    UseDefaultDisplayNameBehavior = false
                }
            };
        }
        protected override IList GetObjectsFromInstance(object instance) {
            return instance as IList;
        }

        protected override object CreateInstance(Type type) {
            // Returns the loader's whole result, a list of image infos or null, rather than one
            // new item.
            return ImageCollectionItemLoadHelper.Load(CreateDesignTimeContext(type, true));
        }

        protected virtual SvgImageCollectionDesignTimeContext CreateDesignTimeContext(Type type, bool inCollectionEditor) {
            // Context.Instance must be the image collection itself, since the cast throws
            // otherwise.
            return new SvgImageCollectionDesignTimeContext((IImageCollection<object, IImageInfo<object>>)Context.Instance,
                false, inCollectionEditor) { Type = type, DescriptorContext = Context };
        }

        protected override bool AllowLiveUpdates { get { return true; } }
    }
}
