/*
 * Factory for the raster image picker. ImageEditorFactoryBase.CreateForm calls these overrides to
 * build the async picker form, its options and a resource picker provider, and to get a change-set
 * handler for each resource source. System.Drawing.Image is the edit type it falls back on.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Utils.Design {
    class DXImageEditorFactory : ImageEditorFactoryBase {
        class RasterChangeSetHandlerFactory : IChangeSetHandlerFactory {
            /// <summary>
            /// Builds a new map for each form. It holds a form-local handler, a project handler
            /// that works through the provider's ResourceHelper, and an image-assembly handler,
            /// which needs the service provider.
            /// </summary>
            public Dictionary<DXImageGalleryResourceType, IChangeSetHandler> GetHandler(IServiceProvider serviceProvider, IResourcePickerProvider resourceProvider) {
                return new Dictionary<DXImageGalleryResourceType, IChangeSetHandler>() {
                    { DXImageGalleryResourceType.Form, new RasterLocalChangeSetHandler() },
                    { DXImageGalleryResourceType.Project, new RasterProjectChangeSetHandler(resourceProvider.ResourceHelper)  },
                    { DXImageGalleryResourceType.ImageAssembly, new DevExpressImagesChangeSetHandler(serviceProvider) },
                };
            }
        }
        protected override Type EditType { get { return typeof(System.Drawing.Image); } }
        protected override ImageEditorFormBase CreateFormCore(ImagePickerFormOptions options) { return new DXAsyncImagePickerForm(options); }
        protected override ImagePickerFormOptions CreateOptionsCore() { return new DXImagePickerFormOptions(false); }
        protected override IResourcePickerProvider CreateResourcePickerCore(object value, Type type, IServiceProvider provider) {
            return new ResourcePickerUIWrapper(value, type, provider);
        }
        protected override IChangeSetHandlerFactory CreateChangeSetHandlerFactory() { return new RasterChangeSetHandlerFactory(); }
    }
}
