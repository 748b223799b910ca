/*
 * Common building blocks for the settings-view popup gallery editors. The editor creates its
 * repository item, which supplies settings-view appearances and a gallery whose appearances are
 * WinSettingsViewRibbonGalleryAppearances. The popup form supplies WinSettingsViewButton buttons
 * and a gallery control using the same gallery appearances. Opening the popup synchronizes the
 * gallery with the current edit value.
 */
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.Accessibility;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.Internal;
using DevExpress.XtraEditors.Popup;
using DevExpress.XtraBars.Helpers;
namespace DevExpress.Utils.Design {
	class WinSettingsViewRepositoryItemPopupGalleryEdit : RepositoryItemPopupGalleryEdit {
		public WinSettingsViewRepositoryItemPopupGalleryEdit() {
		}
		/// <summary>
		/// For a null edit value the base formatting is skipped, so the display text in e is left
		/// as it came in.
		/// </summary>
		protected override void PreQueryDisplayText(QueryDisplayTextEventArgs e) {
			if(IsNullValue(e.EditValue))
				return;
			base.PreQueryDisplayText(e);
		}
		protected override AppearanceObject CreateAppearanceCore(string appearanceName) {
			return new WinSettingsViewAppearanceObject(appearanceName);
		}
		protected override PopupGalleryEditGallery CreateGallery() {
			return new WinSettingsViewPopupGalleryEditGallery(this);
		}
	}
	/// <summary>
	/// The parameterless constructor is the one used for the popup form's gallery; the other ties
	/// the gallery to a repository item.
	/// </summary>
	class WinSettingsViewPopupGalleryEditGallery : PopupGalleryEditGallery {
		public WinSettingsViewPopupGalleryEditGallery() { }
		public WinSettingsViewPopupGalleryEditGallery(RepositoryItemPopupGalleryEdit gallery) : base(gallery) { }
		protected override RibbonGalleryAppearances CreateRibbonGalleryAppearances() {
			return new WinSettingsViewRibbonGalleryAppearances(this);
		}
	}
	/// <summary>
	/// Abstract; subclasses fill the gallery and decide how edit values map to gallery items.
	/// </summary>
	abstract class WinSettingsViewPopupGalleryEditBase : PopupGalleryEdit {

		public WinSettingsViewPopupGalleryEditBase() : base() {
		}
		protected override RepositoryItem CreateRepositoryItemCore() {
			return new WinSettingsViewRepositoryItemPopupGalleryEdit();
		}
		protected override PopupBaseForm CreatePopupForm() {
			return new WinSettingsViewPopupGalleryForm(this);
		}
		public override void ShowPopup() {
			base.ShowPopup();
			// Synchronization runs after the base has shown the popup and is skipped when
			// EditValue is null.
			if(EditValue != null) SynchronizeGalleryWithEditValue(EditValue);
		}
		protected class WinSettingsViewPopupGalleryForm : PopupGalleryForm {
			/// <summary>
			/// These casts hold because CreateSimpleButton returns WinSettingsViewButton; a
			/// base-created button of another type would make them throw.
			/// </summary>
			public new WinSettingsViewButton OkButton { get { return (WinSettingsViewButton)base.OkButton; } }
			public new WinSettingsViewButton CloseButton { get { return (WinSettingsViewButton)base.CloseButton; } }
			public new WinSettingsViewPopupGalleryEditBase OwnerEdit { get { return (WinSettingsViewPopupGalleryEditBase)base.OwnerEdit; } }
			public WinSettingsViewPopupGalleryForm(PopupBaseEdit ownerEdit)
				: base(ownerEdit) {
			}
			protected override SimpleButton CreateSimpleButton() {
				return new WinSettingsViewButton();
			}
			protected override GalleryControl CreateGalleryControl() {
				return new WinSettingsViewGalleryControl();
			}
			protected override PopupGalleryEditGallery CreatePopupGalleryEditGallery() {
				return new WinSettingsViewPopupGalleryEditGallery();
			}
			/// <summary>
			/// The buttons' appearances are refreshed after the base has updated the buttons.
			/// </summary>
			protected override void UpdateButtons() {
				base.UpdateButtons();
				OkButton.UpdateAppearances();
				CloseButton.UpdateAppearances();
			}
		}
		/// <summary>
		/// A gallery control whose gallery uses the settings-view gallery appearances, like the
		/// repository item's gallery.
		/// </summary>
		private class WinSettingsViewGalleryControl : GalleryControl {
			protected override GalleryControlGallery CreateGallery() {
				return new WinSettingsViewGalleryControlGallery(this);
			}
		}
		private class WinSettingsViewGalleryControlGallery : GalleryControlGallery {
			public WinSettingsViewGalleryControlGallery(GalleryControl galleryControl)
				: base(galleryControl) {
			}
			protected override RibbonGalleryAppearances CreateRibbonGalleryAppearances() {
				return new WinSettingsViewRibbonGalleryAppearances(this);
			}
		}
	}
}
