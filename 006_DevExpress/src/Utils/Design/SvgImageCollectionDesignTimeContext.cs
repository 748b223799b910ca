/*
 * Provides the design-time context for generic image collections, typed as
 * IImageCollection<object, IImageInfo<object>>. Both constructors cast the collection to
 * IComponent for the base, so a collection that is not a component throws InvalidCastException.
 * The context also exposes the collection's image infos and an ITypeDescriptorContext that only
 * this assembly can set.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Linq;
using DevExpress.Utils.Design;

namespace DevExpress.Utils.Design {
    public class SvgImageCollectionDesignTimeContext : ImageCollectionDesignTimeContextBase<IImageCollection<object, IImageInfo<object>>>, IImageCollectionDesignTimeContext {
        public ITypeDescriptorContext DescriptorContext { get; internal set; }
        public SvgImageCollectionDesignTimeContext(IImageCollection<object, IImageInfo<object>> collection, bool isReadOnly, bool inCollectionEditor)
            : base((IComponent)collection, isReadOnly, inCollectionEditor) { }
        public SvgImageCollectionDesignTimeContext(IImageCollection<object, IImageInfo<object>> collection, IServiceProvider provider, bool isReadOnly, bool inCollectionEditor)
            : base((IComponent)collection, provider, isReadOnly, inCollectionEditor) { }
        /// <summary>
        /// Calls the collection directly, whereas the explicit interface GetImageInfo below returns
        /// an empty sequence when Collection is null.
        /// </summary>
        public IEnumerable<IImageInfo<object>> ImageInfos {
            get { 
                return Collection.GetImageInfo();
            }
        }
        IImageCollectionBase IImageCollectionDesignTimeContext.Collection {
            get { return Collection; }
        }
        IEnumerable<IImageInfo<object>> IImageCollectionDesignTimeContext.GetImageInfo() { 
            return Collection?.GetImageInfo() ?? Enumerable.Empty < IImageInfo<object>>();
        }
    }
}
