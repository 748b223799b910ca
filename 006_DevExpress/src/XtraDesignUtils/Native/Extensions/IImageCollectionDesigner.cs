namespace DevExpress.XtraDesignUtils.Native.Extensions {
	/// <summary>
	/// An image collection's designer that remembers the file last loaded, so that the next file
	/// dialog opens where the last one was.
	/// </summary>
	public interface IImageCollectionDesigner {
		string GetLastFileName();
		void SetLastFileName(string file);
	}
}
