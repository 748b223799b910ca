/*
 * Factory for the SVG picker. It follows the raster factory but uses vector change-set handlers,
 * SVG options, an SVG form and an SVG resource provider, with SvgImage as the edit type it falls
 * back on.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Utils.Design {
    class SvgImageEditorFactory : ImageEditorFactoryBase {
        class VectorChangeSetHandlerFactory : IChangeSetHandlerFactory {
            /// <summary>
            /// Builds a new map for each form, with a form-local vector handler and a project
            /// vector handler that works through the provider's ResourceHelper. Image assembly maps
            /// to null, so that source has no handler.
            /// </summary>
            public Dictionary<DXImageGalleryResourceType, IChangeSetHandler> GetHandler(IServiceProvider serviceProvider, IResourcePickerProvider resourceProvider) {
                return new Dictionary<DXImageGalleryResourceType, IChangeSetHandler>() {
                    { DXImageGalleryResourceType.Form, new VectorLocalChangeSetHandler() },
                    { DXImageGalleryResourceType.Project,new VectorProjectChangeSetHandler(resourceProvider.ResourceHelper) },
                    { DXImageGalleryResourceType.ImageAssembly, null },
                };
            }
        }
        protected override Type EditType { get { return typeof(DevExpress.Utils.Svg.SvgImage); } }
        protected override ImageEditorFormBase CreateFormCore(ImagePickerFormOptions options) { return new SvgAsyncImageEditorForm(options); }
        protected override ImagePickerFormOptions CreateOptionsCore() { return new SvgImagePickerFormOptions(false); }
        protected override IResourcePickerProvider CreateResourcePickerCore(object value, Type type, IServiceProvider provider) {
            return new SvgResourcePickerUIWrapper(value, type, provider);
        }
        protected override IChangeSetHandlerFactory CreateChangeSetHandlerFactory() { return new VectorChangeSetHandlerFactory(); }
    }
}
