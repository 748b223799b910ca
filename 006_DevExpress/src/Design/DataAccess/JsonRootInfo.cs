/*
 * Describes one selectable root of a JSON data source component and the field names found under
 * it. GetRoots reads the component's Schema.RootNames and RootElement by reflection and turns each
 * matching schema path into a JsonRootInfo. Each instance snapshots its property descriptors once,
 * in the constructor, and GetFieldsCore reports their names. A null root name stands for the whole
 * document, shown under the "(Unspecified)" display name.
 */
using DevExpress.Data.Browsing;
using DevExpress.Utils.Design;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
namespace DevExpress.Design.DataAccess {
    sealed class JsonRootInfo : DataSourceElementInfo, IJsonRootInfo {
        /// <summary>
        /// Name and display text used when no root name is given.
        /// </summary>
        public const string UNSPECIFIED_NAME = "$";
        public const string UNSPECIFIED_DISPLAYNAME = "(Unspecified)";
        const string ROOT = "root";
        private readonly System.ComponentModel.PropertyDescriptor[] properties;
        /// <summary>
        /// A null rootName becomes the element name "$" and the display name "(Unspecified)". The
        /// descriptors are still looked up with an empty data member.
        /// </summary>
        public JsonRootInfo(IComponentDataAccessTechnologyInfoItem componentItem, string rootName) : base(componentItem.Type, rootName ?? UNSPECIFIED_NAME) {
            Component = componentItem.Component;
            DisplayName = rootName ?? UNSPECIFIED_DISPLAYNAME;
            using(var context = new DataContextBase()) {
                // The descriptor collection is copied into an array so the fields stay fixed after
                // the DataContextBase is disposed.
                var item = context.GetItemProperties(Component, rootName ?? string.Empty);
                properties = new System.ComponentModel.PropertyDescriptor[item.Count];
                item.CopyTo(properties, 0);
            }
        }
        public object Component {
            get;
            private set;
        }
        public string DisplayName {
            get;
            private set;
        }
        protected override IEnumerable<string> GetFieldsCore() {
            return properties.Select(p => p.Name);
        }
        public override string ToString() {
            return DisplayName;
        }
        /// <summary>
        /// Returns nothing when Schema or RootNames cannot be read. Otherwise it yields one root
        /// per name equal to "root" or starting with the root path. Example: with RootElement
        /// "customers" the path is "root.customers.", so "root.customers.orders" yields a root
        /// named "orders", "root" yields the unspecified root, and "root.items" is skipped.
        /// </summary>
        public static IEnumerable<IJsonRootInfo> GetRoots(IDataAccessTechnologyInfoItem item) {
            var componentItem = item as IComponentDataAccessTechnologyInfoItem;
            // The cast uses as, so componentItem is null when item is not a component item.
            var roots = GetRootNames(componentItem, ROOT);
            if (roots == null)
                yield break;
            var rootPath = GetRootPath(componentItem, ROOT);
            foreach (var root in roots) {
                if (root == ROOT)
                    yield return new JsonRootInfo(componentItem, null);
                else if(root.StartsWith(rootPath)) {
                    yield return new JsonRootInfo(componentItem, root.Substring(rootPath.Length));
                }
            }
        }
        /// <summary>
        /// Both lookups include non-public properties. A missing property, an unreadable property,
        /// a null Schema or a RootNames value that is not a string sequence all give null.
        /// </summary>
        private static IEnumerable<string> GetRootNames(IComponentDataAccessTechnologyInfoItem componentItem, string rootName = ROOT) {
            var schemaProperty = componentItem.Type.GetProperty("Schema", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            if(schemaProperty != null && schemaProperty.CanRead) {
                var schema = schemaProperty.GetValue(componentItem.Component, null);
                if(schema != null) {
                    var rootNamesProperty = schema.GetType().GetProperty("RootNames", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
                    if(rootNamesProperty != null && rootNamesProperty.CanRead) {
                        return rootNamesProperty.GetValue(schema, null) as IEnumerable<string>;
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Builds the prefix stripped from schema paths: "root.&lt;RootElement&gt;." when
        /// RootElement is a non-empty string, otherwise "root.".
        /// </summary>
        private static string GetRootPath(IComponentDataAccessTechnologyInfoItem componentItem, string rootName = ROOT) {
            var rootElementProperty = componentItem.Type.GetProperty("RootElement", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            if(rootElementProperty != null && rootElementProperty.CanRead) {
                var rootElement = rootElementProperty.GetValue(componentItem.Component, null) as string;
                if(!String.IsNullOrEmpty(rootElement))
                    return rootName + "." + rootElement + ".";
            }
            return rootName + ".";
        }
    }
}
