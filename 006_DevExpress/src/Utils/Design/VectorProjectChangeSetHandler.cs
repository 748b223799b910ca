/*
 * Asks the project helper for a resource type as the raster version does, but converts every
 * vector item to null, so ApplyChanges returns an empty list.
 */
namespace DevExpress.Utils.Design {
    sealed class VectorProjectChangeSetHandler : VectorChangeSetHandlerBase, IProjectChangeSetHandler
    {
        public System.Type ResourceType { get; set; }
        public string ResourceTypeString { get; set; }

        public VectorProjectChangeSetHandler(IResourceImageProjectHelper resourceHelper) => resourceHelper.RequestProjectResourceType(this);

        protected override ImageInfo CreateImageCore(VectorChangeSetItem item) => null;
    }

}
