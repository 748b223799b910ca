/*
 * Holds project images of the ProjectImageInfo kind and reports System.Drawing.Image as the type
 * its picker works with.
 */
using System;

namespace DevExpress.Utils.Design {
    class ProjectDXImageHolder : ProjectImageHolder<ProjectImageInfo>, IProjectImagePickerOwner {
        public ProjectDXImageHolder(IImageCollectionDesignTimeContext context) : base(context) { }
        Type IProjectImagePickerOwner.Type { get { return typeof(System.Drawing.Image); } }
    }
}
