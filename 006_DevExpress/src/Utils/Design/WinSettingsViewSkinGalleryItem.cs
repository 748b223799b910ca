/*
 * A skin gallery item that records whether it stands for the compact variant of a skin. Copies
 * made through CreateItem keep that flag. The Match overloads treat two items as the same skin
 * entry only when both Compact and Value agree.
 */
using System.Diagnostics;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.Accessibility;
using DevExpress.XtraEditors.Popup;
using DevExpress.XtraEditors.Controls;
namespace DevExpress.Utils.Design {
	[DebuggerDisplay("WinSettingsViewSkinGalleryItem(Caption:{Caption},IsCompact:{Compact})")]
	class WinSettingsViewSkinGalleryItem : GalleryItem {
		public readonly bool Compact;
		public WinSettingsViewSkinGalleryItem(bool compact) {
			Compact = compact;
		}
		protected override GalleryItem CreateItem() {
			return new WinSettingsViewSkinGalleryItem(Compact);
		}
		/// <summary>
		/// Value is compared with object.Equals, so two null values match; null items are rejected
		/// by Guard.
		/// </summary>
		public static bool Match(WinSettingsViewSkinGalleryItem x, WinSettingsViewSkinGalleryItem y) {
			Guard.ArgumentNotNull(x, nameof(x));
			Guard.ArgumentNotNull(y, nameof(y));
			return x.Compact == y.Compact && Equals(x.Value, y.Value);
		}
		/// <summary>
		/// Used when resolving a decoded edit value, e.g. ("Office", compact true) matches only the
		/// item with Value "Office" and Compact true.
		/// </summary>
		public static bool Match(WinSettingsViewSkinGalleryItem item, object value, bool compact) {
			Guard.ArgumentNotNull(item, nameof(item));
			return item.Compact == compact && Equals(item.Value, value);
		}
	}
}
