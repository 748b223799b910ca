/*
 * Converts raster change set items into project image infos, using the resource type that the
 * project helper is asked for when the handler is constructed.
 */
namespace DevExpress.Utils.Design {
    sealed class RasterProjectChangeSetHandler : RasterChangeSetHandlerBase, IProjectChangeSetHandler
    {
        public System.Type ResourceType { get; set; }
        public string ResourceTypeString { get; set; }

        public RasterProjectChangeSetHandler(IResourceImageProjectHelper resourceHelper) => resourceHelper.RequestProjectResourceType(this);

        protected override ImageInfo CreateImageCore(RasterChangeSetItem item) {
            // A known Type is preferred, and without one the type name string is used. The item's
            // key serves as both the name and the resource key, so it is null for items created
            // without a key.
            if (this.ResourceType == null)
                return new ProjectImageInfo(item.Key, item.Item.Image, this.ResourceTypeString, item.Key);
            return new ProjectImageInfo(item.Key, item.Item.Image, this.ResourceType, item.Key);
        }
    }

}
