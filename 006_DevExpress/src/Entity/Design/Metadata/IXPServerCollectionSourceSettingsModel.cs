using DevExpress.Design.DataAccess;

namespace DevExpress.Entity.Design.Metadata {
	/// <summary>
	/// The settings of an XPO server-mode source (XPServerCollectionSource or XPServerModeView).
	/// </summary>
	public interface IXPServerCollectionSourceSettingsModel : IServerModeSettingsModelBase {
		System.Collections.Generic.IEnumerable<IXPCollectionSourceType> Types { get; }
		IXPCollectionSourceType SelectedType { get; set; }
		string Note { get; }
	}
}
