/*
 * Template for building an image picker form. CreateForm fills in defaults from the subclass
 * overrides, gets the change-set handlers, injects services into the form, starts or skips data
 * loading and sets TopMost. Subclasses supply the form, the options, the resource provider, the
 * edit type and the handler factory.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils.Menu;

namespace DevExpress.Utils.Design {
    public abstract class ImageEditorFactoryBase {
        protected interface IChangeSetHandlerFactory {
            Dictionary<DXImageGalleryResourceType, IChangeSetHandler> GetHandler(IServiceProvider serviceProvider, IResourcePickerProvider resourceProvider);
        }
        public ImageEditorFormBase CreateForm(IServiceProvider serviceProvider, ImagePickerFormOptions options = null, Type type = null, object value = null, IResourcePickerProvider provider = null) {
            Debug.Assert(serviceProvider != null, "serviceProvider");
            // A provider that is passed in wins. Otherwise a new one is made from the value and
            // the given type, or from EditType when no type is given.
            provider = provider ?? CreateResourcePickerCore(value, type ?? EditType, serviceProvider);
            Dictionary<DXImageGalleryResourceType, IChangeSetHandler> changeSetHandler = HandlerFactory.GetHandler(serviceProvider, provider);
            options = options ?? CreateOptionsCore();
            var form = CreateFormCore(options);
            form.InitServices(serviceProvider, provider, changeSetHandler);
            // If the SVG gallery storage has not loaded yet, LoadData runs as a background task
            // and DataLoaded follows it. Otherwise DataLoaded is called right away.
            if(!DXSvgImageGalleryStorage.Default.IsLoaded)
                new BackgroundTaskHelper(form.LoadData, form.DataLoaded).Start();
            else
                form.DataLoaded();
            // TopMost is true only while an IDesignTimeTopForm is open, so the picker stays above
            // that form.
            form.TopMost = GetTopMost();
            return form;
        }
        protected static bool GetTopMost() {
            if(AtLeastOneDesignTimeTopFormVisible()) return true;
            return false;
        }
        protected static bool AtLeastOneDesignTimeTopFormVisible() {
            foreach(Form form in Application.OpenForms) {
                if(form is IDesignTimeTopForm) return true;
            }
            return false;
        }
        protected abstract ImagePickerFormOptions CreateOptionsCore();
        protected abstract ImageEditorFormBase CreateFormCore(ImagePickerFormOptions options);
        protected abstract IResourcePickerProvider CreateResourcePickerCore(object value, Type type, IServiceProvider provider);
        /// <summary>
        /// Created on first use and then kept, so one factory instance reuses the same handler
        /// factory for every form it builds.
        /// </summary>
        IChangeSetHandlerFactory handlerFactory;
        protected IChangeSetHandlerFactory HandlerFactory {
            get { return handlerFactory ?? (handlerFactory = CreateChangeSetHandlerFactory()); }
        }
        protected abstract Type EditType { get; }
        protected abstract IChangeSetHandlerFactory CreateChangeSetHandlerFactory();
    }
}
