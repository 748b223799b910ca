/*
 * A localizable data access property identified by a code name and bound to the settings model it
 * belongs to. Its hash is the enum's integer value, and ShowName tells whether the property's name
 * should be displayed.
 */
namespace DevExpress.Design.DataAccess {
    internal sealed class DataSourceProperty : LocalizableDataAccessObject<DataSourcePropertyCodeName>, IDataSourceProperty {
        public DataSourceProperty(DataSourcePropertyCodeName codeName, IDataSourceSettingsModel settingsModel) : base(codeName) {
            SettingsModel = settingsModel;
        }
        public IDataSourceSettingsModel SettingsModel { get; private set; }
        protected override int GetHash(DataSourcePropertyCodeName codeName) {
            // A code name whose enum value is 3 hashes to 3, so hashes differ exactly when the
            // enum values differ.
            return (int)codeName;
        }
        public bool ShowName {
            get {
                switch(((ILocalizableDataAccessObject<DataSourcePropertyCodeName>)this).GetCodeName()) {
                    case DataSourcePropertyCodeName.IsSynchronizedWithCurrentItem:
                    case DataSourcePropertyCodeName.AreSourceRowsThreadSafe:
                    case DataSourcePropertyCodeName.ShowDesignData:
                    case DataSourcePropertyCodeName.ShowCodeBehind:
                    case DataSourcePropertyCodeName.XPOConnectionNote:
                        // These five code names hide the name; every other code name falls to
                        // default and shows it.
                        return false;
                    default:
                        return true;
                }
            }
        }
    }
}
