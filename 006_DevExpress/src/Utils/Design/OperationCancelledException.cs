/*
 * Exception signalling a cancelled operation; it can wrap an inner exception, with an empty
 * message.
 */
using System;

namespace DevExpress.Utils.Design {
	[Serializable]
	public class OperationCancelledException : Exception {
		public OperationCancelledException() {
		}
		public OperationCancelledException(Exception inner)
			: base(String.Empty, inner) {
		}
	}
}
