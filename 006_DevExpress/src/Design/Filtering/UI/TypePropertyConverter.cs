/*
 * WPF value converter that maps a Type to its CustomMetricHelper.ObjectTypes entry and maps an
 * entry back to its Type.
 */
using System;
using System.Linq;
using System.Windows.Data;
namespace DevExpress.Design.Filtering.UI {
    public class TypePropertyConverter : IValueConverter {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) {
            if (value is Type) {
                // Returns the whole KeyValuePair whose value equals the type. An unlisted type
                // gives the default pair, with null key and value. Non-Type input throws.
                return CustomMetricHelper.ObjectTypes.FirstOrDefault(x => Object.Equals(x.Value, value));
            } else {
                throw new NotImplementedException();
            }
        }
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) {
            if (targetType == typeof(Type)) {
                // Reads Value by reflection, so it works on the KeyValuePair that Convert produced
                // without naming its generic type.
                return value.GetType().GetProperty("Value").GetValue(value, null);   
            }
            throw new NotImplementedException();
        }
    }
}
