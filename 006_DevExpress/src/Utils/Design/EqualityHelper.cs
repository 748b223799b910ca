/*
 * Equality checks: the default comparer for any type, and an ordinal, case-sensitive comparison
 * for strings in which two nulls count as equal.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Utils.Design {
	internal static class EqualityHelper {
		public static Boolean AreEqual<T>(T obj1, T obj2) {
			return EqualityComparer<T>.Default.Equals(obj1, obj2);
		}
		public static Boolean AreEqual(String s1, String s2) {
			return String.Equals(s1, s2, StringComparison.Ordinal);
		}
	}
}
