/*
 * Gives an image-sequence property a short summary text in the property grid. Converting any
 * IEnumerable<Image> to string yields "Images [n]", so a sequence of three images shows as "Images
 * [3]". Other values and other target types go to the base TypeConverter.
 * GetCreateInstanceSupported reports true for every context.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace DevExpress.Utils.Behavior.Design {
    public class BannerBehaviorPropertiesImagesTypeConverter : TypeConverter {
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destinationType) {
            if(destinationType == typeof(string)) return true;
            return base.CanConvertTo(context, destinationType);
        }
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destinationType) {
            if(destinationType == typeof(string)) {
                IEnumerable<Image> images = value as IEnumerable<Image>;
                // Count() walks the whole sequence when it is not a collection.
                if(images != null)
                    return "Images [" + images.Count().ToString() + "]";
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
        public override bool GetCreateInstanceSupported(ITypeDescriptorContext context) {
            return true;
        }
    }
}
