/*
 * Maps an image-info type to the factory that lets the designer pick images of that kind, and
 * defines the factory base and the context base. The dictionary behind
 * ImageCollectionFactory.Default is built through Lazy on the first lookup. Each factory's Create
 * runs its picker in CreateCore and, when that returns something, hands the result to the
 * context's ApplyAction together with the context's Type and PreserveSelection. The context base
 * resolves services from its provider, falls back to Visual Studio interop when the provider has
 * none, and caches the containing project.
 */
using DevExpress.Utils.Images;
using DevExpress.Utils.Design;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Utils.Design.Images;
using DevExpress.Utils;
using DevExpress.VisualStudioInterop.Base;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public class ImageCollectionFactory {
        readonly Lazy<Dictionary<Type, ImageCollectionImageFactoryBase>> itemsLazy;
        /// <summary>
        /// The constructor is private, so Default is the only instance.
        /// </summary>
        ImageCollectionFactory() {
            itemsLazy = new Lazy<Dictionary<Type, ImageCollectionImageFactoryBase>>(BuildFactories);
        }
        static Dictionary<Type, ImageCollectionImageFactoryBase> BuildFactories() {
            var factories = new Dictionary<Type, ImageCollectionImageFactoryBase>();
            // Exactly four item types are registered. Lookups use the exact Type as key, so a
            // subclass of ImageInfo that is not listed here is rejected even when its base type is
            // registered.
            factories[typeof(ImageInfo)] = new ImageCollectionDefaultImageFactory();
            factories[typeof(ProjectImageInfo)] = new ImageCollectionProjectImageFactory();
            factories[typeof(DXGalleryImageInfo)] = new ImageCollectionGalleryImageFactory();
            factories[typeof(SolutionImageInfo)] = new ImageCollectionSolutionImageFactory();
            return factories;
        }
        public ImageCollectionImageFactoryBase GetItemFactory<TItem>() where TItem : ImageInfo {
            return GetItemFactory(typeof(TItem));
        }
        public ImageCollectionImageFactoryBase GetItemFactory(Type itemType) {
            ImageCollectionImageFactoryBase factory;
            if(!itemsLazy.Value.TryGetValue(itemType, out factory))
                throw new ArgumentException(string.Format("{0} type is not supported yet", itemType.Name));
            return factory;
        }
        public static readonly ImageCollectionFactory Default = new ImageCollectionFactory();
    }
    public abstract class ImageCollectionImageFactoryBase {
        /// <summary>
        /// A null result from a cancelled picker skips ApplyAction but is still returned to the
        /// caller. When ApplyAction itself is null, nothing is applied.
        /// </summary>
        public IEnumerable<IImageInfo<object>> Create(ImageCollectionDesignTimeContext context) {
            var result = CreateCore(context);
            if(result != null)
                context.ApplyAction?.Invoke(result, context.Type, context.PreserveSelection);
            return result;
        }
        protected abstract IEnumerable<IImageInfo<object>> CreateCore(ImageCollectionDesignTimeContext context);
        protected abstract IEnumerable<object> GetValues(DesignTimeEditorForm form);
        /// <summary>
        /// Returns DialogResult.None when no IUIService is found. Callers proceed only on OK, so
        /// this behaves like a cancel.
        /// </summary>
        protected DialogResult ShowDialog(DesignTimeEditorForm form, ImageCollectionDesignTimeContext context) {
            var uiService = context.GetServiceFromContext<IUIService>();
            if(uiService == null)
                return DialogResult.None;
            return uiService.ShowDialog(form);
        }
    }
    public class ImageCollectionDesignTimeContextBase<T> where T : class {
        IComponent component;
        IServiceProvider provider;
        bool isReadOnly;
        bool isCollectionEditor;
        IProject project;
        /// <summary>
        /// The provider may differ from component.Site. The other constructor defaults it to
        /// component.Site, which throws NullReferenceException for a null component.
        /// </summary>
        public ImageCollectionDesignTimeContextBase(IComponent component, IServiceProvider provider, bool isReadOnly, bool inCollectionEditor) {
            this.component = component;
            this.provider = provider;
            this.isReadOnly = isReadOnly;
            this.isCollectionEditor = inCollectionEditor;
        }
        public ImageCollectionDesignTimeContextBase(IComponent component, bool isReadOnly, bool inCollectionEditor)
            : this(component, component.Site, isReadOnly, inCollectionEditor) { }
        public bool InCollectionEditor {
            get { return isCollectionEditor; }
            set { isCollectionEditor = value; }
        }
        public bool IsReadOnly { get { return isReadOnly; } }
        public virtual IComponent Component { get { return component; } }
        public virtual IImageCollectionBase Collection {
            get { return component as IImageCollectionBase; }
        }
        public IServiceProvider ServiceProvider {
            get { return provider; }
        }
        public IDesignerHost DesignerHost {
            // Resolved anew on every access, not cached.
            get { return ServiceProvider.GetService<IDesignerHost>(); }
        }
        public Action<IEnumerable<IImageInfo<object>>, Type, bool> ApplyAction { get; internal set; }
        public Type Type { get; internal set; }
        public IImagePickerForm Form { get; set; }
        /// <summary>
        /// Cached after the first non-null lookup; a null result is looked up again on the next
        /// access.
        /// </summary>
        internal IProject Project {
            get { return project ?? (project = GetProject()); }
        }
        IProject GetProject() {
            var context = this.GetServiceFromContext<IProjectItem>();
            if(context == null) return null;
            return context.ContainingProject;
        }
        /// <summary>
        /// Asks the provider first and falls back to Visual Studio interop only when the provider
        /// returns null.
        /// </summary>
        public TType GetServiceFromContext<TType>()
            where TType : class {
            TType svc = ServiceProvider.GetService<TType>();
            if(svc == null) {
                svc = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetService<TType>(ServiceProvider);
            }
            return svc;
        }
    }
}
