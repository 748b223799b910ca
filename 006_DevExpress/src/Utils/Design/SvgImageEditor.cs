/*
 * SVG property editor: it uses an SVG resource picker provider and loads files with
 * SvgImage.FromFile when ImageEditorBase takes the run-time dialog path.
 */
using System;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public class SvgImageEditor : ImageEditorBase {
        protected override ImageCollectionItemKind ImageType { get { return ImageCollectionItemKind.Svg; } }
        public override IResourcePickerProvider CreateResourcePickerProvider(IServiceProvider provider, Type type, object value) {
            return new SvgResourcePickerUIWrapper(value, type, provider);
        }
        public override object LoadFromFile(string file) {
            return SvgImage.FromFile(file);
        }
    }
}
