using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DevExpress.Design.Internal {
	/// <summary>
	/// The property filter of the host's property grid (the grid a designer's site hands out as a service), one per
	/// grid; ExtenderPropertiesTab shows the properties that match Filter. A host with no PropertyGrid service gets none.
	/// </summary>
	public class PropertyGridExtender {
		static readonly ConditionalWeakTable<PropertyGrid, PropertyGridExtender> extenders = new ConditionalWeakTable<PropertyGrid, PropertyGridExtender>();
		readonly PropertyGrid grid;
		string filter = string.Empty;
		PropertyGridExtender(PropertyGrid grid) {
			this.grid = grid;
		}
		public PropertyGrid Grid { get { return grid; } }
		public string Filter {
			get { return filter; }
			set {
				filter = value ?? string.Empty;
				grid.Refresh();
			}
		}
		public static PropertyGridExtender Check(IDesigner designer) {
			var site = designer != null && designer.Component != null ? designer.Component.Site : null;
			var grid = site != null ? site.GetService(typeof(PropertyGrid)) as PropertyGrid : null;
			if(grid == null) return null;
			return extenders.GetValue(grid, g => new PropertyGridExtender(g));
		}
	}
}
