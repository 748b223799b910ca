/*
 * Keeps a hidden tool-strip menu and the list of registered items. Each item's ToolStripItem goes
 * under the menu, and its Click calls the item's OnButtonClick. Activate and Deactivate only
 * toggle visibility. Close empties both the list and the drop-down, and Dispose also disposes the
 * menu.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DevExpress.Design.VSIntegration {
	/// <summary>
	/// A menu of the IDE; the stand-in's menu is a tool-strip menu item whose entries run the registered items.
	/// </summary>
	public class VSMenuService : IDisposable {
		readonly IServiceProvider serviceProvider;
		readonly List<VSMenuItem> items = new List<VSMenuItem>();
		public VSMenuService(string menuName, IServiceProvider serviceProvider) {
			this.serviceProvider = serviceProvider;
			Menu = new ToolStripMenuItem(menuName) { Visible = false };
		}
		public ToolStripMenuItem Menu { get; private set; }
		public IEnumerable<VSMenuItem> Items { get { return items; } }
		public void RegisterMenuItem(VSMenuItem menuItem) {
			items.Add(menuItem);
			Menu.DropDownItems.Add(menuItem.ToolStripItem);
		}
		public void Activate() { Menu.Visible = true; }
		public void Deactivate() { Menu.Visible = false; }
		public void Close() {
			Menu.DropDownItems.Clear();
			items.Clear();
		}
		public void Dispose() {
			Close();
			Menu.Dispose();
		}
	}
	public abstract class VSMenuItem {
		protected VSMenuItem(String caption, String bitmapResourceName) {
			Caption = caption;
			BitmapResourceName = bitmapResourceName;
			ToolStripItem = new ToolStripMenuItem(caption);
			// The handler is attached once, here, so every click on the menu entry runs the
			// subclass's OnButtonClick.
			ToolStripItem.Click += (s, e) => OnButtonClick();
		}
		public string Caption { get; private set; }
		public string BitmapResourceName { get; private set; }
		public ToolStripMenuItem ToolStripItem { get; private set; }
		protected abstract void OnButtonClick();
	}
}
