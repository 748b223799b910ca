/*
 * Holds the display-name-to-type table offered for custom metrics, and decides whether a metric
 * path names something outside a model type. A path counts as custom unless each dot-separated
 * segment resolves, in order, to a public property of the type reached so far.
 */
using System;
using System.Collections.Generic;
using System.Linq;
namespace DevExpress.Design.Filtering.UI {
    public static class CustomMetricHelper {
        /// <summary>
        /// Keys are the labels shown to users and values are the CLR types they choose. ObjectTypes
        /// and GetTypes both return this same mutable instance.
        /// </summary>
        static Dictionary<string, Type> objectTypesCore = new Dictionary<string, Type> {
            ["String"]              = typeof(string),
            ["Numeric (Decimal)"]   = typeof(decimal),
            ["Numeric (Integer)"]   = typeof(int),
            ["Numeric (Single)"]    = typeof(float),
            ["Numeric (Double)"]    = typeof(double),
            ["Boolean"]             = typeof(bool),
            ["DateTime"]            = typeof(DateTime),
            ["Numeric (Byte)"]      = typeof(byte),
            ["Numeric (Int16)"]     = typeof(short),
            ["Numeric (Int64)"]     = typeof(long)
        };
        public static Dictionary<string, Type> ObjectTypes => objectTypesCore;
        /// <summary>
        /// The type of the first entry the dictionary enumerates, or null if the dictionary is
        /// empty.
        /// </summary>
        public static Type DefaultType => objectTypesCore.FirstOrDefault().Value;
        public static Dictionary<string, Type> GetTypes() {
            return objectTypesCore;
        }
        /// <summary>
        /// A null type or an empty path counts as custom. Example: with a property Address whose
        /// type has City, "Address.City" resolves and returns false, while "Address.Zip" fails at
        /// Zip and returns true.
        /// </summary>
        public static bool IsCustomMetric(Type modelType, string metricPath) {
            if(modelType == null || string.IsNullOrEmpty(metricPath))
                return true;
            return !IsCustomMetric(modelType, metricPath.Split('.'));
        }
        /// <summary>
        /// Matches a name exactly, case included, against the public properties of currentType,
        /// then recurses into that property's type with the remaining segments. A null type counts
        /// as not found.
        /// </summary>
        static bool IsCustomMetric(Type currentType, string[] pathParts) {
            if(currentType == null)
                return false;
            var properties = currentType.GetProperties();
            bool success = false;
            System.Reflection.PropertyInfo currentProperty = null;
            for(int i = 0; i < properties.Length; i++) {
                if(properties[i].Name == pathParts[0]) {
                    currentProperty = properties[i];
                    success = true;
                    break;
                }
            }
            // Stops on the first missing segment, or when the last segment has matched.
            if(!success || pathParts.Length == 1)
                return success;
            // Drops the matched first segment. For example, ["Address","City"] becomes ["City"]
            // for the property's type.
            var suffix = new string[pathParts.Length - 1];
            Array.Copy(pathParts, 1, suffix, 0, pathParts.Length - 1);
            return IsCustomMetric(currentProperty.PropertyType, suffix);
        } 
    }
}
