/*
 * Keeps one ContentFilterModel per gallery content, keyed by the content's Key, so contents
 * sharing a Key share one model.
 */
using System.Collections.Generic;

namespace DevExpress.Utils.Design.ImagePickerAddon
{
    public class FilterStorage
    {
        Dictionary<object, ContentFilterModel> models = new Dictionary<object, ContentFilterModel>();
        public bool IsInitialized(GalleryContentBase content)
        {
            return models.ContainsKey(content.Key);
        }
        public void Add(ContentFilterModel filterModel, GalleryContentBase content)
        {
            // Dictionary.Add throws ArgumentException if the Key is already stored; IsInitialized
            // reports whether it is.
            models.Add(content.Key, filterModel);
        }

        public ContentFilterModel GetFilterModel(GalleryContentBase content)
        {
            // Null for content that has not been added.
            return models.TryGetValue(content.Key, out var model) ? model : null;
        }
    }
}
