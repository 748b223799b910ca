/*
 * Base for XPO server mode settings. It holds a read-only list of collection source types and a
 * current selection, whose description is exposed as Note. Subclasses supply the list through
 * CreateTypes, which this constructor calls. Setting SelectedType goes through SetProperty with
 * OnSelectedTypeChanged, which raises a change notice for Note.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using DevExpress.Data.Xpo;
using DevExpress.Design.DataAccess.Xpo;
using DevExpress.Design.Metadata;
using DevExpress.Entity.Design.Metadata;
using DevExpress.Utils;

namespace DevExpress.Design.DataAccess {
    using ElementInfo = Metadata.IDataSourceElementInfo;
    using ElementSource = Metadata.IDataSourceInfo;

    abstract class XPServerModeSettingsBase : ServerModeSettingsModelBase {
        readonly ReadOnlyCollection<IXPCollectionSourceType> typesCore;
        IXPCollectionSourceType selectedTypeCore;
        protected abstract List<IXPCollectionSourceType> CreateTypes();
#pragma warning disable DF0031
        protected XPServerModeSettingsBase(ElementSource info) : base(info) {
            // CreateTypes runs inside this constructor, before any derived constructor body, so
            // overrides must not rely on state the subclass sets there. An empty list leaves
            // SelectedType null.
            typesCore = CreateTypes().AsReadOnly();
            selectedTypeCore = Types.FirstOrDefault();
        }
#pragma warning restore DF0031
        public IEnumerable<IXPCollectionSourceType> Types { get { return typesCore; } }
        public IXPCollectionSourceType SelectedType {
            get { return selectedTypeCore; }
            set { this.SetProperty(ref selectedTypeCore, value, "SelectedType", OnSelectedTypeChanged); }
        }
        /// <summary>
        /// Null when nothing is selected, for example after CreateTypes returned an empty list.
        /// </summary>
        public string Note { get { return SelectedType != null ? SelectedType.Description : null; } }
        protected virtual void OnSelectedTypeChanged() {
            // Note is derived from SelectedType, so bindings to it must be told when the selection
            // changes.
            RaisePropertyChanged("Note");
        }
        /// <summary>
        /// Sealed, so every XPO model validates the object type instead of the element type rule
        /// registered by ServerModeSettingsModelBase.
        /// </summary>
        protected sealed override void RegisterValidationRules() {
            RegisterObjectTypeValidationRule();
        }
        /// <summary>
        /// Fields for XPO elements come from XPODataTypeInfo.GetExcludeXPCollectionFields rather
        /// than the default field list.
        /// </summary>
        protected sealed override IEnumerable<string> GetFields(ElementInfo info) {
            return XPODataTypeInfo.GetExcludeXPCollectionFields(info);
        }
    }
}
