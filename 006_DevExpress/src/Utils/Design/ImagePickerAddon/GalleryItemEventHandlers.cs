namespace DevExpress.Utils.Design.ImagePickerAddon {
	/// <summary>
	/// A gallery item of the image picker was double- or right-clicked: the item and the image it
	/// gives.
	/// </summary>
	public delegate void ItemClickEventHandler(object sender, GalleryItemEventArgs e);
	/// <summary>
	/// A gallery item of the image picker was dropped: the item and the image it gives.
	/// </summary>
	public delegate void ItemDropEventHandler(object sender, GalleryItemEventArgs e);
}
