/*
 * Yields no image info for any vector item, so ApplyChanges on this handler returns an empty list.
 */
using DevExpress.Utils.Design.Svg;

namespace DevExpress.Utils.Design {
    sealed class VectorLocalChangeSetHandler : VectorChangeSetHandlerBase
    {
        protected override ImageInfo CreateImageCore(VectorChangeSetItem item) => null;
    }
}
