namespace DevExpress.Utils.Design {
	/// <summary>
	/// The image cache the image-collection designers share, reset when one of them goes. No designer here draws
	/// from a cache, so there is nothing in it to drop.
	/// </summary>
	static class ImageCollectionImageCache {
		public static void Reset() { }
	}
}
