/*
 * Holds process-wide gallery state shared by every picker view: the fixed list of gallery
 * contents, a property store under a registry key, a lazily created filter storage and the index
 * of the last selected content. The static constructor builds the contents once, in the order svg,
 * raster, font icons (only when an icon font is available), then browse.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Utils.Design;
using DevExpress.Utils;
using System.ComponentModel;
using System.Collections.ObjectModel;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class PersistentState {
		internal const string RegistryKey = @"Software\Developer Express\Designer\ImagePickerAddon";
		static PropertyStore store;
		static ReadOnlyCollection<GalleryContentBase> contents;
		static FilterStorage filterStorage;
		PersistentState() {
		}
		static PersistentState() {
			var list = new List<GalleryContentBase>();
			list.Add(new SvgGalleryContent());
			list.Add(new RasterGalleryContent());
			if(DevExpress.Utils.Design.FontIcons.IsIconFontAvailable)
				list.Add(new FontIconsGalleryContent());
			list.Add(new BrowseGalleryContent());
			contents = list.AsReadOnly();
			store = new PropertyStore(RegistryKey);
		}
		public static PropertyStore Store { get { return store; } }
		public static ReadOnlyCollection<GalleryContentBase> Contents { get { return contents; } }
		public static FilterStorage FilterStorage {
			get {
				if(filterStorage == null)
					filterStorage = new FilterStorage();
				return filterStorage;
			}
		}
		public static int SelectedContentIndex { get; private set; }
		public static void SaveSelected(GalleryContentBase content) {
			if(content == null) return;
			// Content not in the list gives IndexOf -1, which is clamped to 0 so the first content
			// is selected.
			SelectedContentIndex = Math.Max(0, Contents.IndexOf(content));
		}
		public static void StoreContentProperties() {
			foreach(var content in Contents)
				content.StoreProperties();
		}
	}
}
