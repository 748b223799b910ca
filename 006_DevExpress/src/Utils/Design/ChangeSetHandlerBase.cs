/*
 * Turns an array of change set items into image infos. ApplyChanges runs the Initialize hook, asks
 * the subclass for one ImageInfo per item and drops the nulls. The raster and vector bases narrow
 * the item type with a cast, so each concrete handler sees only its own item kind.
 */
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Utils.Design {
    public abstract class ChangeSetHandlerBase : IChangeSetHandler
    {
        protected abstract ImageInfo CreateImage(ChangeSetItem item);

        public IList<ImageInfo> ApplyChanges(ChangeSetItem[] changeSet)
        {
            this.Initialize();
            // ToList runs every CreateImage call at once, after Initialize, so subclass setup is
            // finished before the first item is converted.
            return changeSet.Select(x => this.CreateImage(x)).Where(x => x != null).ToList();
        }

        protected virtual void Initialize() { }
    }

    public abstract class RasterChangeSetHandlerBase : ChangeSetHandlerBase
    {
        protected abstract ImageInfo CreateImageCore(RasterChangeSetItem image);

        /// <summary>
        /// An item of the other kind, such as a VectorChangeSetItem, fails here with
        /// InvalidCastException.
        /// </summary>
        protected sealed override ImageInfo CreateImage(ChangeSetItem item) => this.CreateImageCore((RasterChangeSetItem)item);
    }

    public abstract class VectorChangeSetHandlerBase : ChangeSetHandlerBase
    {
        protected abstract ImageInfo CreateImageCore(VectorChangeSetItem image);

        protected sealed override ImageInfo CreateImage(ChangeSetItem item) => this.CreateImageCore((VectorChangeSetItem)item);
    }
}
