using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using DevExpress.Skins;
using DevExpress.Utils.Html;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// An image of an image gallery, kept by its URI: the key of the image in the image assembly, e.g.
	/// "images/actions/add_16x16.png". Name is the file name ("add_16x16.png"); unless given, the category is the
	/// folder ("Actions") and the friendly name the key's last part, extension kept ("add_16x16.png"), the name a
	/// picked image is offered and saved under.
	/// </summary>
	public abstract class ImageGalleryItem {
		protected static readonly string[] ZeroTags = new string[0];
		static readonly string[] SizeSuffixes = { "_16x16", "_32x32" };
		readonly string[] tags;
		protected ImageGalleryItem(string uri, object image) : this(uri, image, null, null, null) { }
		protected ImageGalleryItem(string uri, object image, string friendlyName, string categoryName, string[] tags) {
			Uri = uri ?? string.Empty;
			ImageObject = image;
			Name = Path.GetFileName(Uri.Replace('\\', '/'));
			FriendlyName = friendlyName ?? ImageGalleryHelper.BuildFriendlyName(Uri);
			CategoryName = categoryName ?? ToFriendlyName(GetFolder(Uri));
			this.tags = tags;
		}
		public string Uri { get; private set; }
		public object ImageObject { get; private set; }
		public string Name { get; private set; }
		public string FriendlyName { get; private set; }
		public string CategoryName { get; private set; }
		public string[] Tags { get { return GetTagsCore() ?? ZeroTags; } }
		protected virtual string[] GetTagsCore() { return tags ?? ZeroTags; }
		/// <summary>
		/// Whether the gallery shows the item at all (an item may be kept for its category only).
		/// </summary>
		protected internal virtual bool IsVisible { get { return true; } }
		/// <summary>
		/// The name the item's metadata is kept under: the file name without its extension.
		/// </summary>
		public string GetPropertyName() {
			return Path.GetFileNameWithoutExtension(Name);
		}
		/// <summary>
		/// The name of the same image in the other size ("add_16x16.png" and "add_32x32.png"); the name itself when
		/// it carries no size.
		/// </summary>
		public string GetSiblingID() {
			string stem = Path.GetFileNameWithoutExtension(Name), ext = Path.GetExtension(Name);
			if(stem.EndsWith(SizeSuffixes[0], StringComparison.OrdinalIgnoreCase))
				return stem.Substring(0, stem.Length - SizeSuffixes[0].Length) + SizeSuffixes[1] + ext;
			if(stem.EndsWith(SizeSuffixes[1], StringComparison.OrdinalIgnoreCase))
				return stem.Substring(0, stem.Length - SizeSuffixes[1].Length) + SizeSuffixes[0] + ext;
			return Name;
		}
		/// <summary>
		/// Whether the friendly name, the name or a tag matches the filter string in the filter's mode (case is
		/// ignored); with a fuzzy threshold of 0 or more, a friendly name within that edit distance matches too.
		/// An empty filter matches every item.
		/// </summary>
		public bool MatchFilter(FilterOptions options) {
			string filter = options == null ? null : options.FilterString;
			if(string.IsNullOrEmpty(filter)) return true;
			filter = filter.Trim().ToLower(CultureInfo.InvariantCulture);
			if(new[] { FriendlyName, GetPropertyName() }.Concat(Tags).Any(x => Matches(x, filter, options.Mode)))
				return true;
			return options.FuzzySearchThreshold >= 0 && !string.IsNullOrEmpty(FriendlyName)
				&& FuzzySearch.Calc(filter, FriendlyName.ToLower(CultureInfo.InvariantCulture)) <= options.FuzzySearchThreshold;
		}
		static bool Matches(string text, string filter, FilterMode mode) {
			if(string.IsNullOrEmpty(text)) return false;
			text = text.ToLower(CultureInfo.InvariantCulture);
			switch(mode) {
				case FilterMode.Equals: return text == filter;
				case FilterMode.Contains: return text.Contains(filter);
				default: return text.StartsWith(filter, StringComparison.Ordinal) || text.Split(' ', '_').Any(w => w.StartsWith(filter, StringComparison.Ordinal));
			}
		}
		static string GetFolder(string uri) {
			string[] parts = uri.Replace('\\', '/').Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
			return parts.Length > 1 ? parts[parts.Length - 2] : string.Empty;
		}
		static string ToFriendlyName(string text) {
			string[] words = text.Replace('_', ' ').Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
			return string.Join(" ", words.Select(w => char.ToUpper(w[0], CultureInfo.InvariantCulture) + w.Substring(1)));
		}
		public override string ToString() { return FriendlyName; }
	}
	/// <summary>
	/// Fills a gallery data model from the keys of the image assembly's resources.
	/// </summary>
	public static class DXImageGalleryDataModelExtensions {
		/// <summary>
		/// A raster item for the key; its kind comes from the key's folders (office2013, devav, grayscale; else
		/// colored).
		/// </summary>
		public static void AddItem(this DXImageGalleryDataModel model, object imagesProvider, string key, Image image) {
			model.AddItem(new RasterImageGalleryItem(key, image, GetItemType(key)));
		}
		public static void AddSvgItem(this DXImageGalleryDataModel model, object imagesProvider, string key, Stream stream, ISkinProvider skinProvider) {
			model.AddItem(new VectorImageGalleryItem(key, stream, skinProvider));
		}
		static DXImageGalleryItemType GetItemType(string key) {
			string[] folders = key.ToLowerInvariant().Replace('\\', '/').Split('/');
			if(folders.Contains("office2013")) return DXImageGalleryItemType.Office2013;
			if(folders.Contains("devav")) return DXImageGalleryItemType.DevAV;
			if(folders.Any(f => f.Contains("grayscale"))) return DXImageGalleryItemType.GrayScaled;
			return DXImageGalleryItemType.Colored;
		}
	}
}
