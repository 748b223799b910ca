/*
 * Exception for project configuration failures; it can wrap an inner exception, with an empty
 * message.
 */
using System;

namespace DevExpress.Utils.Design {
	[Serializable]
	public class ProjectConfigurationException : Exception {
		public ProjectConfigurationException() {
		}
		public ProjectConfigurationException(Exception inner)
			: base(String.Empty, inner) {
		}
	}
}
