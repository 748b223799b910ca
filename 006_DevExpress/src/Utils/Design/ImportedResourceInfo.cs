/*
 * Records a file queued for import: its source path, target resource and item name.
 */
namespace DevExpress.Utils.Design {
    public class ImportedResourceInfo {
        public string FileName { get; set; }
        public string ResXName { get; set; }
        public string Name { get; set; }
    }
}
