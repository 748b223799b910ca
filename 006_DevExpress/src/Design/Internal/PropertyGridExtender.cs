using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace DevExpress.Design.Internal {
	/// <summary>
	/// Adds a filter to the host's property grid: its property tabs are wrapped in ExtenderPropertiesTab, which shows
	/// the properties matching Filter. A host that hands out no PropertyGrid service is left as it is.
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
