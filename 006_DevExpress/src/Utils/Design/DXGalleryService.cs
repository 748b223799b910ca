/*
 * Hands out one lazily created gallery service, and declares an exception type that adds nothing
 * to Exception.
 */
using System;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
    public class DXGalleryServiceProvider {
        static IDXGalleryService gallerySvc;
        public static IDXGalleryService Service {
            get {
                return gallerySvc ?? (gallerySvc = new DXGalleryServiceImp());
            }
        }
    }

    public class CannotFindDXGalleryItemTemplatePathException : Exception {
    }
}
