/*
 * Wraps a data connections service object and calls its GetConnectionName, GetConnectionIndex and
 * AddConnection methods by name through InterfaceAccessor, casting each result to string or int.
 */
using System;

namespace DevExpress.Utils.Design {
    public class VsDataConnectionsServiceAccessor : InterfaceAccessor {
        public static readonly Guid Guid = new Guid("D8D207DA-64EB-4B46-9740-282F5F458B22");

        public VsDataConnectionsServiceAccessor(object dataConnectionsService)
            : base(dataConnectionsService, "Microsoft.VisualStudio.Data.Interop.IVsDataConnectionsService") {
        }

        public string GetConnectionName(int connectionIndex) {
            return (string)InvokeMethod("GetConnectionName", connectionIndex);
        }

        public int GetConnectionIndex(string connectionName) {
            return (int)InvokeMethod("GetConnectionIndex", connectionName);
        }

        /// <summary>
        /// Forwards all four arguments in order and casts the service's result to int.
        /// </summary>
        public int AddConnection(string connectionName, Guid guidProvider, string connectionString, bool encryptedString) {
            return (int)InvokeMethod("AddConnection", connectionName, guidProvider, connectionString, encryptedString);
        }
    }
}
