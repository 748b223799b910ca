/*
 * Font editor for the settings view that can show a fixed caption: when the owning
 * WinSettingsViewFontEdit has a non-empty DisplayText, the repository item displays that text
 * instead of the formatted value, and the editor raises SelectedItemChanged after every edit value
 * change.
 */
using System;
using System.ComponentModel;
using DevExpress.XtraEditors.Repository;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
	class WinSettingsViewRepositoryItemFontEdit : RepositoryItemFontEdit {
		public WinSettingsViewRepositoryItemFontEdit() {
		}
		public override string GetDisplayText(FormatInfo format, object editValue) {
			// No owner, or a null or empty DisplayText, falls back to the base formatting.
			if(!(OwnerEdit == null) && !string.IsNullOrEmpty(OwnerEdit.DisplayText))
				return OwnerEdit.DisplayText;
			return base.GetDisplayText(format, editValue);
		}
		protected override AppearanceObject CreateAppearanceCore(string appearanceName) {
			return new WinSettingsViewAppearanceObject(appearanceName);
		}
		/// <summary>
		/// Assumes the owner is a WinSettingsViewFontEdit; any other owner type makes the cast
		/// throw.
		/// </summary>
		public new WinSettingsViewFontEdit OwnerEdit { get { return (WinSettingsViewFontEdit)base.OwnerEdit; } }
	}
	class WinSettingsViewFontEdit : XtraEditors.FontEdit {
		private string displayText;
		public WinSettingsViewFontEdit() {
			displayText = string.Empty;
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new object SelectedItem {
			get {
				return base.SelectedItem;
			}
			set {
				base.SelectedItem = value;
			}
		}
		public string DisplayText {
			get { return displayText; }
			set {
				// Setting the same text again does nothing; a real change calls
				// OnPropertiesChanged.
				if(DisplayText == value) return;
				displayText = value;
				OnPropertiesChanged();
			}
		}
		/// <summary>
		/// Designer convention pair: DisplayText is serialized only when non-empty, and Reset
		/// restores the empty string.
		/// </summary>
		bool ShouldSerializeDisplayText() {
			if(string.IsNullOrEmpty(DisplayText))
				return false;
			return true;
		}
		void ResetDisplayText() {
			DisplayText = string.Empty;
		}
		protected override XtraEditors.Repository.RepositoryItem CreateRepositoryItemCore() {
			return new WinSettingsViewRepositoryItemFontEdit();
		}
		void RaiseSelectedItemChanged(EventArgs e) {
			if(SelectedItemChanged != null) SelectedItemChanged(this, e);
		}
		protected override void OnEditValueChanged() {
			base.OnEditValueChanged();
			RaiseSelectedItemChanged(EventArgs.Empty);
		}
		public event EventHandler SelectedItemChanged;
	}
}
