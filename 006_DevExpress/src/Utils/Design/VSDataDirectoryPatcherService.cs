/*
 * Adapts ProjectHelper.PatchDataDirectory to IDataDirectoryPatchingService, supplying the service
 * provider captured at construction to each PatchPath call.
 */
using DevExpress.Data.Utils;
using System;

namespace DevExpress.Utils.Design {
    public class VSDataDirectoryPatcherService : IDataDirectoryPatchingService {
        private readonly IServiceProvider serviceProvider;

        public VSDataDirectoryPatcherService(IServiceProvider serviceProvider) {
            this.serviceProvider = serviceProvider;
        }
        public string PatchPath(string path) {
            return ProjectHelper.PatchDataDirectory(path, serviceProvider);
        }
    }
}
