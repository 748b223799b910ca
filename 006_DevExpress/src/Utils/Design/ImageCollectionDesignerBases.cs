/*
 * Two designers, for SVG and universal image collections, that keep the component's ImageInfos
 * entry in the property grid but back it with the designer's own Images property, which forwards
 * to the component's ImageInfos.
 */
#pragma warning disable 1591

using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace DevExpress.Utils.Design {
    public class SvgImageCollectionDesigner : ImageCollectionDesignerBase {
        public SvgImageCollectionDesigner() : base() { }
        /// <summary>
        /// Null when the designed component is not an SvgImageCollection, and Images then also
        /// returns null.
        /// </summary>
        public SvgImageCollection Collection { get { return Component as SvgImageCollection; } }
        public SvgImageInfoCollection Images { get { if(Collection == null) return null; return Collection.ImageInfos; } }

        protected override void PreFilterProperties(IDictionary properties) {
            base.PreFilterProperties(properties);
            // hide imageInfos prop
            PropertyDescriptor infoProp = (PropertyDescriptor)properties["ImageInfos"];
            if(infoProp != null) {
                // All attributes of the original descriptor are copied, so the replacement carries
                // the same editor, visibility and serialization attributes and only its owner and
                // read path change.
                Attribute[] newAttrs = new Attribute[infoProp.Attributes.Count];
                infoProp.Attributes.CopyTo(newAttrs, 0);
                // The key stays ImageInfos, so the grid entry keeps its name, while the descriptor
                // itself is built over the designer type's Images property.
                properties["ImageInfos"] = TypeDescriptor.CreateProperty(this.GetType(), "Images", infoProp.PropertyType, newAttrs);
            }
        }
    }
    public class UniversalImageCollectionDesigner : ImageCollectionDesignerBase {
        public UniversalImageCollectionDesigner() : base() { }
        public UniversalImageCollection Collection { get { return Component as UniversalImageCollection; } }
        public UniversalImageInfoCollection Images { get { if(Collection == null) return null; return Collection.ImageInfos; } }

        protected override void PreFilterProperties(IDictionary properties) {
            base.PreFilterProperties(properties);
            // hide imageInfos prop
            PropertyDescriptor infoProp = (PropertyDescriptor)properties["ImageInfos"];
            if(infoProp != null) {
                Attribute[] newAttrs = new Attribute[infoProp.Attributes.Count];
                infoProp.Attributes.CopyTo(newAttrs, 0);
                properties["ImageInfos"] = TypeDescriptor.CreateProperty(this.GetType(), "Images", infoProp.PropertyType, newAttrs);
            }
        }
    }
}
