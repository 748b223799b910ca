/*
 * Takes a snapshot of the design-time collection's image infos of type T at construction and
 * answers whether a project image matches any of them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Utils.Design {
    class ProjectImageHolder<T> where T : IProjectImageInfo<object> {
        private IImageCollectionDesignTimeContext context;
        private IList<T> images;
        public ProjectImageHolder(IImageCollectionDesignTimeContext context) {
            this.context = context;
            // GetImages is virtual and is called from the constructor, so an override runs before
            // any subclass constructor body; context is assigned first so that the override can
            // use DesignTimeContext.
            this.images = GetImages();
        }
        public bool IsSelected(ProjectImage img) {
            foreach(T item in images)
                if(img.IsMatch(item))
                    return true;
            return false;
        }
        public IServiceProvider ServiceProvider { get { return DesignTimeContext.ServiceProvider; } }
        public IImageCollectionDesignTimeContext DesignTimeContext { get { return context; } }
        protected virtual IList<T> GetImages() {
            // A missing collection or image info list gives an empty list, and entries not of type
            // T are skipped.
            return (DesignTimeContext.Collection?.GetImageInfo()?.OfType<T>()?.ToList())  ?? new List<T>();
        }
    }
}
