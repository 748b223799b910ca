/*
 * Carries a resource item found in a project .resx file: its item type, valid identifier, source
 * file path and optional raw image bytes. DeliveredResourceInfo holds the type only as a name. The
 * wrapping constructor resolves that name to a Type through SafeTypeResolver before storing the
 * other values unchanged.
 */
using System;
using System.Drawing;
using System.IO;
using DevExpress.Data.Internal;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class DeliveredResourceInfo {
        public string ItemTypeName { get; set; }
        public string ValidIdentifier { get; set; }
        public string FilePath { get; set; }
        public byte[] ImageData { get; set; }
    }
    public class DeliveredResourceInfoWithType : IDisposable {
        public DeliveredResourceInfoWithType(DeliveredResourceInfo info) : this(SafeTypeResolver.GetKnownUserType(info.ItemTypeName, false), info.ValidIdentifier, info.FilePath, info.ImageData) { } 
        public DeliveredResourceInfoWithType(Type itemType, string validIdentifier, string filePath, byte[] image = null) {
            ItemType = itemType;
            ValidIdentifier = validIdentifier;
            FilePath = filePath;
            ImageData = image;
        }
        public Type ItemType { get; set; }
        public string ValidIdentifier { get; set; }
        public string FilePath { get; set; }
        public byte[] ImageData { get; set; }
        Image image;
        /// <summary>
        /// Decodes ImageData on first read and caches the result. Replacing ImageData later does
        /// not replace the cached image, and null bytes give null. The stream is left open because
        /// Image.FromStream needs it for the image's lifetime.
        /// </summary>
        public Image Image {
            get {
                if(ImageData == null)
                    return null;
                if(image == null) {
                    MemoryStream ms = new MemoryStream(ImageData);
                    image = Image.FromStream(ms);
                }
                return image;
            }
        }
        public void Dispose() {
            ImageData = null;
            DisposeHelper.Dispose(ref image);
        }
    }
}
