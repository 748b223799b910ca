/*
 * Project image holder for SVG image infos that reports SvgImage as the picker owner's image type.
 */
using System;

namespace DevExpress.Utils.Design {
    class ProjectSvgImageHolder : ProjectImageHolder<ProjectSvgImageInfo>, IProjectImagePickerOwner {
        public ProjectSvgImageHolder(IImageCollectionDesignTimeContext context) : base(context) { }
        #region IProjectImagePickerOwner Members
        Type IProjectImagePickerOwner.Type { get { return typeof(DevExpress.Utils.Svg.SvgImage); } }
        #endregion
    }
}
