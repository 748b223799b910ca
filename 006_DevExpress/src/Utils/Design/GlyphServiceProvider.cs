/*
 * Passes every service request to the wrapped provider except ISelectionService, which is reported
 * as unavailable.
 */
using System;
namespace DevExpress.Utils.Design {
	internal class GlyphServiceProvider : IServiceProvider {
		IServiceProvider source;
		public GlyphServiceProvider(IServiceProvider source) {
			this.source = source;
		}
		#region IServiceProvider Members
		object IServiceProvider.GetService(Type serviceType) {
			if(serviceType.Equals(typeof(System.ComponentModel.Design.ISelectionService))) return null;
			return source.GetService(serviceType);
		}
		#endregion
	}
}
