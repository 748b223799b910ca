/*
 * Localizable XPO collection source type. The hash is the code name's integer value, so equal code
 * names hash equally, as Equals requires.
 */
namespace DevExpress.Design.DataAccess {
    sealed class XPCollectionSourceTypeItem : LocalizableDataAccessObject<XPCollectionSourceTypeCodeName>, IXPCollectionSourceType {
        public XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName codeName)
            : base(codeName) {
        }

        protected sealed override int GetHash(XPCollectionSourceTypeCodeName codeName) {
            return (int)codeName;
        }
    }
}
