/*
 * Plain data holders: a resource path with a display name, and a resource's type with its name.
 */
using System;

namespace DevExpress.Utils.Design {
    public class ResourcePath {
        public string Path { get; set; }
        public string Name { get; set; }
    }
    public class ResourceInfo {
        public Type ResourceType { get; set; }
        public string ResourceName { get; set; }
    }
}
