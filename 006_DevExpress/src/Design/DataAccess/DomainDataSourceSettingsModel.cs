/*
 * Holds domain data source settings for the designer: five load and refresh values, each kept in a
 * backing field and written only through SetProperty under its property name, with the key fixed
 * to IDomainDataSourceSettingsModel.
 */
using System;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	class DomainDataSourceSettingsModel : CollectionSettingsModelBase, IDomainDataSourceSettingsModel {
			/// <summary>
			/// AutoLoad starts true and LoadSize starts at 1000, while the other three start at 0.
			/// The setters pass values through unchanged, so negative numbers are accepted.
			/// </summary>
			bool autoLoadCore = true;
		int loadDelayCore;
		int loadIntervalCore;
		int loadSizeCore = 1000;
		int refreshIntervalCore;
		public DomainDataSourceSettingsModel(IDataSourceInfo info) : base(info) {
		}
		protected sealed override Type GetKey() {
			return typeof(IDomainDataSourceSettingsModel);
		}
		public bool AutoLoad {
			get { return autoLoadCore; }
			set { SetProperty(ref autoLoadCore, value, "AutoLoad"); }
		}
		public int LoadDelay {
			get { return loadDelayCore; }
			set { SetProperty(ref loadDelayCore, value, "LoadDelay"); }
		}
		public int LoadInterval {
			get { return loadIntervalCore; }
			set { SetProperty(ref loadIntervalCore, value, "LoadInterval"); }
		}
		public int LoadSize {
			get { return loadSizeCore; }
			set { SetProperty(ref loadSizeCore, value, "LoadSize"); }
		}
		public int RefreshInterval {
			get { return refreshIntervalCore; }
			set { SetProperty(ref refreshIntervalCore, value, "RefreshInterval"); }
		}
	}
}
