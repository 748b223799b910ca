using System.Configuration;

namespace DevExpress.LookAndFeel.Design {
	/// <summary>
	/// The application settings that carry a project's look-and-feel settings: the app.config
	/// section of those settings is named after this type.
	/// </summary>
	public sealed class AppSettings : ApplicationSettingsBase {
	}
}
