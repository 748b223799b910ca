/*
 * Converts a boolean binding value into one of two configurable integers, and converts an integer
 * back into a boolean by comparing it with TrueValue.
 */
using System;
using System.Windows.Data;

namespace DevExpress.Design.UI
{
    public sealed class BooleanToIntegerConverter : IValueConverter
    {
        public int TrueValue { get; set; }
        
        public int FalseValue { get; set; }

        public Object Convert(Object value, Type targetType, Object parameter, System.Globalization.CultureInfo culture)
        {
            // Anything that is not a boxed bool, including null, counts as false and yields
            // FalseValue.
            bool bValue = (value is bool) && ((bool)value);
            return bValue ? TrueValue : FalseValue;
        }
        
        public Object ConvertBack(Object value, Type targetType, Object parameter, System.Globalization.CultureInfo culture)
        {
            // Only an int equal to TrueValue gives true, so FalseValue, any other number or a
            // non-int all give false.
            return (value is int) && ((int)value == TrueValue);
        }
    }
}
