namespace DevExpress.Utils.Design.Components {
	/// <summary>
	/// A scrollable container's designer, asked to refresh itself after its control changed.
	/// </summary>
	public interface IXtraScrollableControlDesigner {
		void Update();
	}
}
