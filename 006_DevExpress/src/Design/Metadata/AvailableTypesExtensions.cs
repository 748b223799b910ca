using System;
using System.Collections.Generic;

namespace DevExpress.Design.Metadata {
	public static class AvailableTypesExtensions {
		/// <summary>
		/// AvailableTypes.Unique as an extension: each type (by full name) once, the first occurrence kept.
		/// </summary>
		public static IEnumerable<T> Unique<T>(this IEnumerable<T> elements, Converter<T, Type> convert) {
			return AvailableTypes.Unique(elements, convert);
		}
	}
}
