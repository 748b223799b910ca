/*
 * Provides the processing-mode objects. DataProcessingMode wraps one code name and hashes by its
 * enum value. DataProcessingModes holds a static instance per code name, which
 * DataAccessTechnology returns as its fallback modes.
 */
namespace DevExpress.Design.DataAccess {
	/// <summary>
	/// Sealed and not public. In this code, only DataProcessingModes creates instances.
	/// </summary>
	sealed class DataProcessingMode : LocalizableDataAccessObject<DataProcessingModeCodeName>, IDataProcessingMode {
		public DataProcessingMode(DataProcessingModeCodeName codeName)
			: base(codeName) {
		}
		/// <summary>
		/// The hash is the member's position in DataProcessingModeCodeName: DirectBinding gives 0,
		/// ServerMode gives 5 and XMLtoDataSet gives 12. Every mode therefore gets a distinct hash.
		/// </summary>
		protected override int GetHash(DataProcessingModeCodeName codeName) {
			return (int)codeName;
		}
	}
	/// <summary>
	/// One shared instance per processing mode; sets and builders compare them by code name.
	/// </summary>
	public static class DataProcessingModes {
		/// <summary>
		/// These are static readonly fields, so every caller shares one object per mode.
		/// GetProcessingModes returns DirectBinding and SimpleBinding when a technology has no set
		/// of its own.
		/// </summary>
		public static readonly IDataProcessingMode DirectBinding = new DataProcessingMode(DataProcessingModeCodeName.DirectBinding);
		public static readonly IDataProcessingMode SimpleBinding = new DataProcessingMode(DataProcessingModeCodeName.SimpleBinding);
		public static readonly IDataProcessingMode InMemoryBindingSource = new DataProcessingMode(DataProcessingModeCodeName.InMemoryBindingSource);
		public static readonly IDataProcessingMode InMemoryCollectionView = new DataProcessingMode(DataProcessingModeCodeName.InMemoryCollectionView);
		public static readonly IDataProcessingMode BindingToObjectDataSource = new DataProcessingMode(DataProcessingModeCodeName.BindingToObjectDataSource);
		public static readonly IDataProcessingMode ServerMode = new DataProcessingMode(DataProcessingModeCodeName.ServerMode);
		public static readonly IDataProcessingMode InstantFeedback = new DataProcessingMode(DataProcessingModeCodeName.InstantFeedback);
		public static readonly IDataProcessingMode PLinqServerMode = new DataProcessingMode(DataProcessingModeCodeName.PLinqServerMode);
		public static readonly IDataProcessingMode PLinqInstantFeedback = new DataProcessingMode(DataProcessingModeCodeName.PLinqInstantFeedback);
		public static readonly IDataProcessingMode XPServerMode = new DataProcessingMode(DataProcessingModeCodeName.XPServerMode);
		public static readonly IDataProcessingMode XPInstantFeedback = new DataProcessingMode(DataProcessingModeCodeName.XPInstantFeedback);
		public static readonly IDataProcessingMode XPCollection = new DataProcessingMode(DataProcessingModeCodeName.XPCollection);
		public static readonly IDataProcessingMode XMLtoDataSet = new DataProcessingMode(DataProcessingModeCodeName.XMLtoDataSet);
	}
}
