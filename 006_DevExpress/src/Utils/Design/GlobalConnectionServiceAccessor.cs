/*
 * Wraps the designer host's global connection service, obtained from an IServiceProvider, and
 * calls its members by name through the InterfaceAccessor base, which is given the service's
 * interface name. Raw results are cast or wrapped here before being returned.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Utils.Design {
    public class GlobalConnectionServiceAccessor : InterfaceAccessor {
        /// <summary>
        /// Returns null instead of throwing when the provider offers no such service, so callers
        /// must check the result.
        /// </summary>
        public static GlobalConnectionServiceAccessor Create(IServiceProvider provider) {
            var service = provider.GetService(typeof(IGlobalConnectionService));
            if(service == null)
                return null;
            return new GlobalConnectionServiceAccessor(service);
        }

        private GlobalConnectionServiceAccessor(object service)
            : base(service, "Microsoft.VSDesigner.VSDesignerPackage.IGlobalConnectionService") {

        }
        public DataConnectionAccessor[] GetConnections(IServiceProvider serviceProvider, object project) {
            var values = (Array)InvokeMethod("GetConnections", serviceProvider, project);
            var outValues = new List<DataConnectionAccessor>();
            foreach(var value in values)
                outValues.Add(new DataConnectionAccessor(value));
            return outValues.ToArray();
        }
        public bool AddConnectionToAppSettings(IServiceProvider serviceProvider, object project, DataConnectionAccessor connection) {
            // Passes the underlying connection object held by the accessor, not the accessor
            // itself.
            return (bool)InvokeMethod("AddConnectionToAppSettings", serviceProvider, project, connection.DataConnection);
        }
    }
}
