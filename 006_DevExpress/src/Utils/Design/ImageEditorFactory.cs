/*
 * Maps each image kind to one shared factory instance, created once when the class is initialized.
 * Store returns that instance and throws NotImplementedException for any kind other than Raster
 * and Svg.
 */
using System;
using System.Collections.Generic;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public static class ImageEditorFactory {
        public static ImageEditorFactoryBase Store(ImageCollectionItemKind type) {
            ImageEditorFactoryBase res;
            if (store.TryGetValue(type, out res)) return res;
            throw new NotImplementedException();
        }
        static Dictionary<ImageCollectionItemKind, ImageEditorFactoryBase> store = new Dictionary<ImageCollectionItemKind, ImageEditorFactoryBase>() {
            { ImageCollectionItemKind.Raster, new DXImageEditorFactory() },
            { ImageCollectionItemKind.Svg, new SvgImageEditorFactory() },
        };
    }
}
