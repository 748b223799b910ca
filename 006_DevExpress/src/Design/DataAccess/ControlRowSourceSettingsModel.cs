/*
 * Holds a ControlRows value supplied at construction and exposes it read-only as a data source
 * settings model. The model is keyed by the IControlRowSourceSettingsModel interface type and
 * registers no validation rules of its own.
 */
using System;
using DevExpress.Design.Metadata;
using DevExpress.Data.Controls;

namespace DevExpress.Design.DataAccess {
    class ControlRowSourceSettingsModel : DataSourceSettingsModelBase, IControlRowSourceSettingsModel {
        private readonly ControlRows controlRowsCore;

        public ControlRowSourceSettingsModel(IDataSourceInfo info, ControlRows controlRows)
            : base(info) {
            controlRowsCore = controlRows;
        }

        protected sealed override Type GetKey() {
            return typeof(IControlRowSourceSettingsModel);
        }

        public ControlRows ControlRows {
            get { return controlRowsCore; }
        }

        protected sealed override void RegisterValidationRules() {
        }
    }
}
