/*
 * Looks up two named strings from the "System.Design" resource set in the assembly that defines
 * ControlDesigner. Each call creates a new ResourceManager, and GetString returns null for a name
 * it cannot find.
 */
using System.Text;
using System.Windows.Forms.Design;

namespace DevExpress.Utils.Design {
	public static class SystemDesignSRHelper {
		const string NoDataSource = "DataSourceIDChromeConverter_NoDataSource";
		const string NewDataSource = "DataSourceIDChromeConverter_NewDataSource";
		static string GetStringFromDesignSR(string name) {
			var rm = new System.Resources.ResourceManager("System.Design", typeof(ControlDesigner).Assembly);
			return rm.GetString(name); 
		}
		public static string GetDataControlNoDataSource() {
			return GetStringFromDesignSR(NoDataSource);
		}
		public static string GetDataControlNewDataSource() {
			return GetStringFromDesignSR(NewDataSource);
		}
	}
}
