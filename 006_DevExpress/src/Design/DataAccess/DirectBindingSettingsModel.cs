/*
 * Builds direct-binding settings models for the designer. A base model reports the
 * IDirectBindingSettingsModel key, and its Excel, JSON and unbound variants pass a null processing
 * mode, leave validation empty and take starting values from the info.
 */
using System;
using DevExpress.Design.Metadata;

namespace DevExpress.Design.DataAccess {
	class DirectBindingSettingsModel : DataSourceSettingsModelBase, IDirectBindingSettingsModel {
		public DirectBindingSettingsModel(IDataSourceInfo info, IDataProcessingMode processingMode) : base(info, processingMode) {
		}
		/// <summary>
		/// Sealed, so every subclass below reports this same key.
		/// </summary>
		protected sealed override Type GetKey() {
			return typeof(IDirectBindingSettingsModel);
		}
	}
	class ExcelDirectBindingSettingsModel : DirectBindingSettingsModel {
		string excelPathCore;
		public ExcelDirectBindingSettingsModel(IDataSourceInfo info) : base(info, null) {
			// The cast throws InvalidCastException unless info implements IExcelDataSourceInfo.
			excelPathCore = ((IExcelDataSourceInfo)info).ExcelPath;
		}
		public string ExcelPath { get { return excelPathCore; } }
		protected override void RegisterValidationRules() { }
	}
	class JsonDirectBindingSettingsModel : DirectBindingSettingsModel {
		public JsonDirectBindingSettingsModel(IDataSourceInfo info) : base(info, null) { }
		protected override void RegisterValidationRules() { }
	}
	class UnboundDirectBindingSettingsModel : DirectBindingSettingsModel, IUnboundSourceSettingsModel {
		int rowCountCore;
		public UnboundDirectBindingSettingsModel(IDataSourceInfo info) : base(info, null) {
			rowCountCore = ((IUnboundDataSourceInfo)info).RowCount;
		}
		public int RowCount {
			get { return rowCountCore; }
			// Negative counts are clamped, so -5 stores 0 while 7 stays 7.
			set { SetProperty(ref rowCountCore, Math.Max(0, value), "RowCount"); }
		}
		protected override void RegisterValidationRules() { }
	}
}
