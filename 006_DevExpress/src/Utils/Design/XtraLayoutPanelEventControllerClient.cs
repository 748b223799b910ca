using System.Drawing;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The designer an XtraLayoutPanelEventController tells of a hover (the mouse kept still over the panel), with
	/// the mouse position in the panel's client coordinates.
	/// </summary>
	public interface IXtraLayoutPanelEventControllerClient {
		void OnMouseHover(Point point);
	}
}
