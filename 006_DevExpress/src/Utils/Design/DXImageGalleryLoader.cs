/*
 * Builds a gallery data model from the resources of the images assembly. One loader keeps PNG
 * bitmaps of supported sizes, and the other keeps SVG images outside a list of suppressed folders.
 * Both open the assembly's single .resources stream, add the matching entries to a new model,
 * dispose the reader and sort the model before returning it.
 */
using System;
using System.Drawing;
using System.IO;
using System.Resources;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
    public static class DXImageGalleryLoader
    {
        public static DXImageGalleryDataModel Load()
        {
            DXImageGalleryDataModel model = new DXImageGalleryDataModel();

            using (ResourceReader reader = AssemblyResourceHelper.GetResourceReader(DxImageAssemblyUtil.ImageAssembly))
            {
                reader.ForEachResource((key, stream) =>
                {
                    // Checking the key first keeps non-PNG and hidden resources from being
                    // decoded.
                    if (IsKeyValid(key))
                    {
                        Image image = CreateImage(stream);

                        // An image that failed to decode arrives as null and is skipped here, as
                        // is any size other than exactly 16x16 or 32x32; this keeps
                        // RasterImageGalleryItem's size check from throwing.
                        if (RasterImageGalleryItem.IsImageValid(image))
                            model.AddItem(DxImageAssemblyUtil.ImageProvider, key, image);
                    }
                });
            }   
            model.Sort();
            return model;
        }

        static bool IsKeyValid(string key)
        {
            // The prefix check comes first, so the provider is never asked about those keys.
            if (IsXafKey(key)) return false;

            // The extension test is ordinal and case-sensitive, so a key ending in ".PNG" is left
            // out, unlike in the SVG loader's case-insensitive test.
            return ((IDXImagesProvider)DxImageAssemblyUtil.ImageProvider).IsBrowsable(key) && key.EndsWith(".png", StringComparison.Ordinal);
        }

        static Image CreateImage(Stream stream)
        {
            // Any decoding exception is swallowed and reported as null.
            try {
                return Image.FromStream(stream);
            }catch{
                return null;
            }
        }

        static bool IsXafKey(string key)
        {
            return key.StartsWith("Images/xaf/", StringComparison.OrdinalIgnoreCase) || key.StartsWith("BlazorImages/", StringComparison.OrdinalIgnoreCase);
        }

    }



    public static class DXSvgImageGalleryLoader
    {
        /// <summary>
        /// These are compared with OrdinalIgnoreCase, so the mixed-case entry matches keys in any
        /// case.
        /// </summary>
        static readonly string[] SuppressedPrefixes =
        {
            "devav/",
            "blazorimages/",
            "images/xaf/",
            "svgimages/xaf/",
            "svgimages/hybriddemoicons/",
            "svgimages/SplashScreen/",
        };

        public static DXImageGalleryDataModel Load(ISkinProvider provider)
        {
            DXImageGalleryDataModel model = new DXImageGalleryDataModel();

            using (ResourceReader reader = AssemblyResourceHelper.GetResourceReader(DxImageAssemblyUtil.ImageAssembly))
            {
                reader.ForEachResource(Filter, (key, stream) => model.AddSvgItem(DxImageAssemblyUtil.ImageProvider, key, stream, provider));
            }

            model.Sort();
            return model;
        }

        /// <summary>
        /// For example, "svgimages/xaf/a.svg" is rejected by its prefix, while "icons/a.SVG" passes
        /// because the extension test ignores case.
        /// </summary>
        static bool Filter(string key) => key.EndsWith(".svg", StringComparison.OrdinalIgnoreCase) &&
                                               !Array.Exists(SuppressedPrefixes, x => key.StartsWith(x, StringComparison.OrdinalIgnoreCase));
    }
}
