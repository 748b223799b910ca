/*
 * Reads a type's custom attributes, including inherited ones, and turns them into values through a
 * converter supplied by the caller; the other methods build on these lookups.
 */
using System;
namespace DevExpress.Design.Metadata {
	internal static class AttributeHelper {
		internal static TValue GetAttributeValue<TValue, TAttribute>(Type type, Converter<TAttribute, TValue> converter, Func<TValue> getDefaultValue) {
			object[] attributes = type.GetCustomAttributes(typeof(TAttribute), true);
			if(attributes.Length == 0) {
				return getDefaultValue();
			}
			// When several attributes match, only the first element of the GetCustomAttributes
			// array is converted.
			return converter((TAttribute)attributes[0]); 
		}
		internal static TValue GetAttributeValue<TValue, TAttribute>(Type type, Converter<TAttribute, TValue> converter) {
			// If the attribute is absent, the result is default(TValue), for example null for a
			// reference type or 0 for int.
			return GetAttributeValue<TValue, TAttribute>(type, converter, () => default(TValue));
		}
		internal static TValue[] GetAttributeValues<TValue, TAttribute>(Type type, Converter<TAttribute, TValue> converter) {
			object[] attributes = type.GetCustomAttributes(typeof(TAttribute), true);
			TValue[] result = new TValue[attributes.Length];
			for(int i = 0; i < result.Length; i++) {
				result[i] = converter((TAttribute)attributes[i]);
			}
			return result;
		}
		/// <summary>
		/// The constraint TAttribute : T means the cast inside the lambda cannot fail, so every
		/// matching attribute comes back typed as T.
		/// </summary>
		internal static T[] CastAttributes<T, TAttribute>(Type type) where T : class where TAttribute : T {
			return GetAttributeValues<T, TAttribute>(type, a => (T)a);
		}
	}
}
