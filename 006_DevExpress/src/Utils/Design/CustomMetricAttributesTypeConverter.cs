/*
 * Overrides the base converter's CanHideType so that it returns false for every type.
 */
using System;
using DevExpress.Utils.MVVM.Design;

namespace DevExpress.Utils.Design
{
    public class CustomMetricAttributesTypeConverter : ViewModelSourceObjectTypeConverter
    {
        public override Boolean CanHideType(Type type)
        {
            return false;
        }
    }
}
