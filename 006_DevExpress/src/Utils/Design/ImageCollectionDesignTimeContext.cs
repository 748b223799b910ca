/*
 * Defines the design-time contexts that the image factories receive for raster image collections.
 * ImageCollectionDesignTimeContext treats the edited component itself as the collection and adds
 * the image size and the preserve-selection flag. SharedImageCollectionDesignTimeContext reports
 * one component as Component while exposing a different component as Collection. The explicit
 * IImageCollectionDesignTimeContext members return an empty sequence rather than null when there
 * is no collection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using DevExpress.Data;
using DevExpress.Utils.Design;
using System.Drawing;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
    public class ImageCollectionDesignTimeContext : ImageCollectionDesignTimeContextBase<IImageCollection>, IImageCollectionDesignTimeContext {
        public ImageCollectionDesignTimeContext(IComponent component, bool isReadOnly, bool inCollectionEditor)
            : base(component, isReadOnly, inCollectionEditor) {
        }
        public ImageCollectionDesignTimeContext(IComponent component, IServiceProvider provider, bool isReadOnly, bool inCollectionEditor)
            : base(component, provider, isReadOnly, inCollectionEditor) {
        }
        /// <summary>
        /// Returns null when the collection is not an IImageCollection. The gallery factory passes
        /// this value into its picker options.
        /// </summary>
        internal Size? GetImageSize() {
            var ic = Collection as Utils.IImageCollection;
            return ic == null ? (Size?)null : ic.ImageSize;
        }
        /// <summary>
        /// Only this assembly can set the flag. Create forwards it to ApplyAction as the
        /// preserveSelected argument.
        /// </summary>
        public bool PreserveSelection { get; internal set; }
        IImageCollectionBase IImageCollectionDesignTimeContext.Collection {
            get { return Collection; }
        }
        IEnumerable<IImageInfo<object>> IImageCollectionDesignTimeContext.GetImageInfo() {
            return Collection?.GetImageInfo() ?? Enumerable.Empty<IImageInfo<object>>();
        }
    }
    public class SharedImageCollectionDesignTimeContext : ImageCollectionDesignTimeContext {
        IComponent component;
        IComponent collection;
        /// <summary>
        /// The base receives the collection, so without an explicit provider the collection's Site
        /// supplies services, while Component returns the owning component.
        /// </summary>
        public SharedImageCollectionDesignTimeContext(IComponent component, IComponent collection, bool isReadOnly, bool inCollectionEditor)
            : base(collection, isReadOnly, inCollectionEditor) {
            this.component = component;
            this.collection = collection;
        }
        public SharedImageCollectionDesignTimeContext(IComponent component, IComponent collection, IServiceProvider provider, bool isReadOnly, bool inCollectionEditor)
            : base(collection, provider, isReadOnly, inCollectionEditor) {
            this.component = component;
            this.collection = collection;
        }
        public override IImageCollectionBase Collection {
            get { return collection as IImageCollectionBase; }
        }
        public override IComponent Component { get { return component; } }
    }
}
