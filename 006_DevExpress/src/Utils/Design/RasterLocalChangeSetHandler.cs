/*
 * Converts raster change set items into plain image infos that hold the gallery item's friendly
 * name and bitmap; keys are ignored.
 */
namespace DevExpress.Utils.Design {
    sealed class RasterLocalChangeSetHandler : RasterChangeSetHandlerBase
    {
        protected override ImageInfo CreateImageCore(RasterChangeSetItem item) => new
            ImageInfo(item.Item.FriendlyName, item.Item.Image);
    }
}
