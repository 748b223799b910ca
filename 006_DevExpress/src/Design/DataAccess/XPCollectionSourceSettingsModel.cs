/*
 * Settings model in which the designer picks the XPO collection type to generate, with default
 * sorting inherited from its base. The constructor builds the type list once through the virtual
 * CreateTypes, wraps it read-only and preselects the first entry. Setting SelectedType goes
 * through SetProperty, whose callback also signals a change to Note, since Note is the selected
 * type's localized Description. Field listing and validation are delegated to XPODataTypeInfo and
 * the base object type rule.
 */
using System;
using DevExpress.Design.Metadata;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace DevExpress.Design.DataAccess {

    class XPCollectionSourceSettingsModel : DefaultSortingSettingsModel, IXPCollectionSourceSettingsModel {
        readonly ReadOnlyCollection<IXPCollectionSourceType> typesCore;
        IXPCollectionSourceType selectedTypeCore;

        public XPCollectionSourceSettingsModel(IDataSourceInfo info)
            : base(info) {
            // CreateTypes runs from the constructor, so an override executes before the subclass
            // constructor body. It must return at least one item, or indexing [0] throws
            // ArgumentOutOfRangeException.
            this.typesCore = CreateTypes().AsReadOnly();
            this.selectedTypeCore = this.typesCore[0];
        }

        protected virtual List<IXPCollectionSourceType> CreateTypes() {
            // The order decides the default selection: XPCollection first, then XPView and
            // XPBindingSource.
            return new List<IXPCollectionSourceType>() { new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPCollection), new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPView), new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPBindingSource) };
        }

        public IEnumerable<IXPCollectionSourceType> Types {
            get { return typesCore; }
        }

        public IXPCollectionSourceType SelectedType {
            get {
                return this.selectedTypeCore;
            }
            set {
                this.SetProperty(ref this.selectedTypeCore, value, "SelectedType", OnSelectedTypeChanged);
            }
        }

        /// <summary>
        /// Reads the localized description of the current type, so setting SelectedType to null
        /// makes this getter throw.
        /// </summary>
        public string Note {
            get { return SelectedType.Description; }
        }

        /// <summary>
        /// Without this notification, bindings to Note would keep the old type's description.
        /// </summary>
        protected virtual void OnSelectedTypeChanged() {
            RaisePropertyChanged("Note");
        }

        protected sealed override Type GetKey() {
            return typeof(IXPCollectionSourceSettingsModel);
        }

        protected sealed override IEnumerable<string> GetFields(IDataSourceElementInfo info) {
            return XPODataTypeInfo.GetExcludeXPCollectionFields(info);
        }

        protected override void RegisterValidationRules() {
            base.RegisterObjectTypeValidationRule();
        }
    }
}
