/*
 * Renders a filtered component's row criteria as property-grid text. With a pathed column source,
 * the criteria pass through DisplayCriteriaGeneratorPathed and are printed with the active
 * localizer. Otherwise the plain criteria string is used, and any other context defers to the base
 * converter.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Filtering;
namespace DevExpress.Utils.Design {
	public class FilterTypeConverter : TypeConverter {
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
			if(context != null && destinationType == typeof(string)) {
				IFilteredComponentBase filteredComponentBase = context.Instance as IFilteredComponentBase;
				if(filteredComponentBase != null) {
					IFilteredComponent iFilteredComponent = filteredComponentBase as IFilteredComponent;
					if(iFilteredComponent != null) {
						IDisplayCriteriaGeneratorNamesSourcePathed generator = iFilteredComponent.CreateFilterColumnCollection() as IDisplayCriteriaGeneratorNamesSourcePathed;
						if(generator != null) {
							var criteria = DisplayCriteriaGeneratorPathed.Process(generator, filteredComponentBase.RowCriteria);
							if(criteria != null) {
								return LocalaizableCriteriaToStringProcessor.Process( Localizer.Active, criteria);
							}
						}
					}
					// Fallback for components without IFilteredComponent or a pathed column
					// source, or when display processing yields null.
					return CriteriaOperator.ToString(filteredComponentBase.RowCriteria);
				}
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
