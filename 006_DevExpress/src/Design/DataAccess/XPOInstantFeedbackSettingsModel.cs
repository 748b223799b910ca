/*
 * Supplies two XPO instant feedback settings models that report the same key,
 * IXPInstantFeedbackSourceSettingsModel, and differ only in the list of collection source types
 * their CreateTypes overrides return.
 */
using System;
using DevExpress.Design.Metadata;
using System.Collections.Generic;

namespace DevExpress.Design.DataAccess {
	class XPOInstantFeedbackSettingsModel : XPServerModeSettingsBase, IXPInstantFeedbackSourceSettingsModel {
		public XPOInstantFeedbackSettingsModel(IDataSourceInfo info) : base(info) {
		}
		protected sealed override List<IXPCollectionSourceType> CreateTypes() {
			// Returns both the instant feedback source and the instant feedback view, in that
			// order.
			return new List<IXPCollectionSourceType> {
				new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPInstantFeedbackSource),
				new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPInstantFeedbackView)
			};
		}
		protected sealed override Type GetKey() {
			return typeof(IXPInstantFeedbackSourceSettingsModel);
		}
	}

	class XPOInstantFeedbackSettingsModelForXaml : XPServerModeSettingsBase, IXPInstantFeedbackSourceSettingsModel {
		public XPOInstantFeedbackSettingsModelForXaml(IDataSourceInfo info) : base(info) {
		}
		protected sealed override List<IXPCollectionSourceType> CreateTypes() {
			// The XAML variant returns just the instant feedback source, with no view.
			return new List<IXPCollectionSourceType> {
				new XPCollectionSourceTypeItem(XPCollectionSourceTypeCodeName.XPInstantFeedbackSource)
			};
		}
		protected sealed override Type GetKey() {
			return typeof(IXPInstantFeedbackSourceSettingsModel);
		}
	}
}
