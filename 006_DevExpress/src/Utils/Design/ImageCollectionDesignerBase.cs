/*
 * Designer base for image collection components: it supplies the SVG action list and adds a hidden
 * SvgImage property named TempImage on the designer, which the SVG picker in
 * ImageCollectionItemLoadHelper looks up by name to hold the image being picked.
 */
#pragma warning disable 1591

using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Utils;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public abstract class ImageCollectionDesignerBase : ImageCollectionDesignerCore {
        SvgImage tempImageCore = null;
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SvgImage TempImage { get { return tempImageCore; } set { tempImageCore = value; } }

        protected override DesignerActionList CreateActionList() {
            return new SvgImageCollectionActionListBase(Component as IImageCollectionBase, this);
        }
        
        protected override void PreFilterProperties(IDictionary properties) {
            base.PreFilterProperties(properties);
            // The property is added only when absent, since IDictionary.Add throws on a duplicate
            // key.
            PropertyDescriptor tempImageProp = properties["TempImage"] as PropertyDescriptor;
            if(tempImageProp == null) {
                properties.Add("TempImage", 
                    TypeDescriptor.CreateProperty(this.GetType(), "TempImage", typeof(DevExpress.Utils.Svg.SvgImage)));
            }
        }
    }
}
