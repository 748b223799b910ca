/*
 * Raster image editor: it supplies the raster resource picker provider and loads a
 * System.Drawing.Image from disk when ImageEditorBase takes the run-time file dialog path.
 */
using System;
using System.Drawing;
using System.IO;

namespace DevExpress.Utils.Design {
    public class DXImageEditor : ImageEditorBase {
        protected override ImageCollectionItemKind ImageType { get { return ImageCollectionItemKind.Raster; } }
        public override IResourcePickerProvider CreateResourcePickerProvider(IServiceProvider provider, Type type, object value) {
            return new ResourcePickerUIWrapper(value, type, provider);
        }
        public override object LoadFromFile(string file) {
            using(FileStream imageFile = new FileStream(file, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)) {
                return LoadFromStream(imageFile);
            }
        }
        /// <summary>
        /// Copies the stream into a MemoryStream before calling Image.FromStream, because GDI+
        /// needs its source stream to stay open for as long as the image lives. With the copy, the
        /// FileStream in LoadFromFile can close when the method returns.
        /// </summary>
        Image LoadFromStream(Stream stream) {
            var data = new byte[stream.Length];
            stream.Read(data, 0, (int)stream.Length);
            var memoryStream = new MemoryStream(data);
            return Image.FromStream(memoryStream);
        }
    }
}
