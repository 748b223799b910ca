using System.ComponentModel;

namespace DevExpress.Design.ComponentModel {
	/// <summary>
	/// Sorting by one property in one direction.
	/// </summary>
	public class PropertySortDescription {
		public PropertySortDescription(string propertyName, ListSortDirection direction) {
			PropertyName = propertyName;
			Direction = direction;
		}
		public string PropertyName { get; private set; }
		public ListSortDirection Direction { get; private set; }
	}
}
