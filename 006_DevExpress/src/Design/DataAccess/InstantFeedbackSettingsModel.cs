/*
 * Defines two instant feedback settings models. One extends the server mode model with a
 * thread-safety flag for source rows; the PLINQ one builds on the simpler server mode base and
 * adds only its key.
 */
using System;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	class InstantFeedbackSettingsModel : ServerModeSettingsModel, IInstantFeedbackSettingsModel {
		bool areSourceRowsThreadSafeCore;
		public InstantFeedbackSettingsModel(IDataSourceInfo info) : base(info) {
		}
		public bool AreSourceRowsThreadSafe {
			get { return areSourceRowsThreadSafeCore; }
			set { SetProperty(ref areSourceRowsThreadSafeCore, value, "AreSourceRowsThreadSafe"); }
		}
		protected sealed override Type GetKey() {
			return typeof(IInstantFeedbackSettingsModel);
		}
	}
	/// <summary>
	/// Unlike the class above, it has no AreSourceRowsThreadSafe setting.
	/// </summary>
	class PLinqInstantFeedbackSettingsModel : ServerModeSettingsModelBase, IPLinqInstantFeedbackSettingsModel {
		public PLinqInstantFeedbackSettingsModel(IDataSourceInfo info) : base(info) {
		}
		protected sealed override Type GetKey() {
			return typeof(IPLinqInstantFeedbackSettingsModel);
		}
	}
}
