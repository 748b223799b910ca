/*
 * Gets a value through a getter and returns its Clone, or null when the getter returns null.
 */
using System;

namespace DevExpress.Utils.Design {
	internal static class CloneHelper {
		public static TR CloneValue<TI, TR>(TI input, Func<TI, TR> getValue)
			where TI : class
			where TR : class, ICloneable {
			TR result = getValue(input);
			if (result != null)
				return (TR)result.Clone();
			return null;
		}
	}
}
