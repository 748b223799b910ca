/*
 * A popup gallery editor for picking a skin, plus one for picking a palette of a given skin. The
 * static constructors register the skin editor under CustomEditName. Initialize subscribes a
 * static handler to SkinHelper.CreateCustomGalleryItem only while InitSkinGallery runs, so each
 * skin becomes a WinSettingsViewSkinGalleryItem. The edit value is a string made with
 * SkinEngineHelper.EncodeSkinName from a skin name and compact flag. SyncEditValue encodes the
 * checked item, and GetOriginalItemByValue decodes a value and searches the gallery groups for the
 * matching item.
 */
using System;
using System.Linq;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Helpers;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.Accessibility;
using DevExpress.XtraEditors.Popup;
using DevExpress.XtraEditors.Controls;
using DevExpress.Skins;
namespace DevExpress.Utils.Design {
	class WinSettingsViewSkinRepositoryItemPopupGalleryEdit : WinSettingsViewRepositoryItemPopupGalleryEdit {
		internal const string CustomEditName = "WinSettingsViewSkinPopupGalleryEdit";
		/// <summary>
		/// Runs before first use of the type, so the registered name is known before any instance
		/// is created.
		/// </summary>
		static WinSettingsViewSkinRepositoryItemPopupGalleryEdit() {
			RegisterEditor();
		}
		public WinSettingsViewSkinRepositoryItemPopupGalleryEdit() {
		}
		protected override void SyncEditValue() {
			// SingleOrDefault throws when more than one skin item is checked; with none checked
			// the edit value is left unchanged.
			var gallerySourceItem = OwnerEdit?.CheckedItems.OfType<WinSettingsViewSkinGalleryItem>().SingleOrDefault();
			if(gallerySourceItem == null) return;
			// The item's Tag must hold the skin name as a string; it is combined with the item's
			// Compact flag into the edit value.
			OwnerEdit.EditValue = SkinEngineHelper.EncodeSkinName((string)gallerySourceItem.Tag, gallerySourceItem.Compact);
		}
		internal static void RegisterEditor() {
			EditorRegistrationInfo.Default.Editors.Add(new EditorClassInfo(CustomEditName,
				typeof(WinSettingsViewSkinPopupGalleryEdit),
				typeof(WinSettingsViewSkinRepositoryItemPopupGalleryEdit),
				typeof(PopupGalleryEditViewInfo),
				new ButtonEditPainter(), false, null, typeof(PopupEditAccessible)));
		}
		public override string EditorTypeName { get { return CustomEditName; } }
		new PopupGalleryEdit OwnerEdit { get { return (PopupGalleryEdit)base.OwnerEdit; } }
	}
	class WinSettingsViewSkinPopupGalleryEdit : WinSettingsViewPopupGalleryEditBase {
		static WinSettingsViewSkinPopupGalleryEdit() {
			WinSettingsViewSkinRepositoryItemPopupGalleryEdit.RegisterEditor();
		}
		public WinSettingsViewSkinPopupGalleryEdit() : base() { }
		public void Initialize() {
			// The handler is removed in finally even if InitSkinGallery throws, so later
			// SkinHelper users do not get settings-view items.
			SkinHelper.CreateCustomGalleryItem += OnCreateCustomGalleryItem;
			try {
				SkinHelper.InitSkinGallery(this, true, false, true);
			}
			finally {
				SkinHelper.CreateCustomGalleryItem -= OnCreateCustomGalleryItem;
			}
		}
		protected override RepositoryItem CreateRepositoryItemCore() {
			return new WinSettingsViewSkinRepositoryItemPopupGalleryEdit();
		}
		protected override PopupBaseForm CreatePopupForm() {
			return new WinSettingsViewSkinPopupGalleryForm(this);
		}
		protected override GalleryItem GetOriginalItemByValue(GalleryItem popupGalleryItem) {
			// Assumes popup items are WinSettingsViewSkinGalleryItem; any other item type makes
			// this cast throw.
			var skinPopupGalleryItem = (WinSettingsViewSkinGalleryItem)popupGalleryItem;
			return FindOriginalGalleryItemCore(item => WinSettingsViewSkinGalleryItem.Match(item, skinPopupGalleryItem));
		}
		protected override GalleryItem GetOriginalItemByValue(object value) {
			// A non-null value must be a string, or the cast throws.
			if(value == null) return null;
			string skinName = SkinEngineHelper.DecodeSkinName((string)value, out bool compact);
			return FindOriginalGalleryItemCore(item => WinSettingsViewSkinGalleryItem.Match(item, skinName, compact));
		}
		/// <summary>
		/// Groups and items are scanned in order and the first match is returned; null when none
		/// matches.
		/// </summary>
		GalleryItem FindOriginalGalleryItemCore(Predicate<WinSettingsViewSkinGalleryItem> findPredicate) {
			foreach(GalleryItemGroup gr in Properties.Gallery.Groups) {
				foreach(WinSettingsViewSkinGalleryItem item in gr.Items.OfType<WinSettingsViewSkinGalleryItem>()) {
					if(findPredicate(item)) return item;
				}
			}
			return null;
		}
		public override string EditorTypeName { get { return "WinSettingsViewSkinPopupGalleryEdit"; } }
		static void OnCreateCustomGalleryItem(object sender, CreateCustomGalleryItemEventArgs e) {
			e.GalleryItem = CreateGalleryItem(e);
		}
		static GalleryItem CreateGalleryItem(CreateCustomGalleryItemEventArgs e) {
			// Design-time skins get no custom item; e.GalleryItem is set to null for them.
			if(WindowsFormsDesignTimeSettings.IsDesignTimeSkin(e.SkinName))
				return null;
			return new WinSettingsViewSkinGalleryItem(e.IsCompact);
		}
		class WinSettingsViewSkinPopupGalleryForm : WinSettingsViewPopupGalleryEditBase.WinSettingsViewPopupGalleryForm {
			public WinSettingsViewSkinPopupGalleryForm(WinSettingsViewSkinPopupGalleryEdit edit) : base(edit) { }
			/// <summary>
			/// With no checked item in the owner the popup is left as is; otherwise exactly the
			/// items matching it become checked and the rest are unchecked.
			/// </summary>
			protected override void CheckGalleryItemsCore() {
				var checkedItem = OwnerGalleryEdit.CheckedItems.OfType<WinSettingsViewSkinGalleryItem>().SingleOrDefault();
				if(checkedItem == null) return;
				foreach(GalleryItemGroup gr in GalleryControl.Gallery.Groups) {
					foreach(WinSettingsViewSkinGalleryItem item in gr.Items.OfType<WinSettingsViewSkinGalleryItem>()) {
						item.Checked = WinSettingsViewSkinGalleryItem.Match(checkedItem, item);
					}
				}
			}
		}
	}
	class WinSettingsViewPalettePopupGalleryEdit : WinSettingsViewPopupGalleryEditBase {
		public WinSettingsViewPalettePopupGalleryEdit() : base() { }
		public void Initialize(SkinItem skinItem) {
			// The provider reports skinItem's name, so the gallery is filled with that skin's
			// palettes.
			SkinHelper.InitSkinPaletteGallery(this, new DefaultSkinProvider(skinItem), true, false, false);
		}
		protected override void OnEditValueChanged() {
			base.OnEditValueChanged();
			// Display text is refreshed after every value change.
			UpdateDisplayText();
		}
		class DefaultSkinProvider : ISkinProvider {
			readonly SkinItem skin;
			public DefaultSkinProvider(SkinItem skin) {
				this.skin = skin;
			}
			string ISkinProvider.SkinName => skin.Name;
		}
	}
}
