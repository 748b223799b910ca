/*
 * Picks raster images from disk for the image-collection factory. A multi-select open dialog
 * yields one ImageInfo per file, named after the file, and files for which no image was produced
 * are dropped. Cancelling returns null, which tells Create not to apply anything.
 */
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Design.Properties;
using DevExpress.Utils.Design.Images;
using DevExpress.Utils.Design;
using DevExpress.VisualStudioInterop.Base;
using System.Drawing;
using DevExpress.Utils.Extensions;

namespace DevExpress.Utils.Design {
    public class ImageCollectionDefaultImageFactory : ImageCollectionImageFactoryBase {
        protected override IEnumerable<IImageInfo<object>> CreateCore(ImageCollectionDesignTimeContext context) {
            ImageInfo info = null;
            using (var dialog = OpenImageFileHelper.Factory[ImageCollectionItemKind.DevExpress_Images].CreateOpenDialog(true, true))
            {
                if(dialog.ShowDialog() == DialogResult.OK) {
                    List<ImageInfo> resultList = new List<ImageInfo>();
                    foreach(string file in dialog.FileNames) { 
                        info = new ImageInfo(Path.GetFileName(file), ImageCollection.ImageFromFile(file));
                        // When ImageFromFile yields no image the file is skipped. If every file is
                        // skipped, the result is an empty list rather than null, and Create still
                        // passes it to ApplyAction.
                        if(info.Image != null) 
                            resultList.Add(info);
                    }
                    return resultList;
                }
            }
            return null;
        }
        protected override IEnumerable<object> GetValues(DesignTimeEditorForm form) {
            return null;
        }
    }
}
