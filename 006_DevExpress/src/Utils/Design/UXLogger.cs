/*
 * Logging helpers that format a message with String.Format and pass it to UAlgo.Default.DoEvent
 * with the fixed arguments 10 and 1.
 */
using System;
using DevExpress.Utils.About;

namespace DevExpress.Utils.Design {
	internal static class UXLogger {
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
		public static void Log(String format, params Object[] @params) {
			Log(String.Format(format, @params));
		}
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")]
		public static void Log(String message) {
			UAlgo.Default.DoEvent(10, 1, message);
		}
	}
}
