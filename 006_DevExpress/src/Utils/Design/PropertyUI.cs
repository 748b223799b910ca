/*
 * Builds the rows of a designer smart-tag action panel: each row class turns one designer action
 * item into DevExpress controls and keeps them in step with a property value. The UI-type-editor
 * row looks at the property's UITypeEditor, unwrapped by reflection when it is a wrapper, and at
 * its TypeConverter to choose an editor kind. From that kind, GetControlsCore builds a caption
 * plus a matching editor, and Update fills that editor and assigns the current Value to it. Edits
 * flow back through SetValue from event handlers, and most of them check SuppressEditValueChanged
 * so that Update's own assignment is not written back. The text box, check box, header and text
 * rows follow the same GetControlsCore-then-Update pattern with fixed controls.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Design;
using System.Drawing;
using System.Collections.Generic;
using System.Drawing.Design;
using DevExpress.Utils.Operator;
using DevExpress.Utils.Design.SmartTags;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using System.Windows.Forms;
using DevExpress.Utils.Design;
using DevExpress.Utils.Extensions;
using System.Reflection;
namespace DevExpress.Utils.Design {
	/// <summary>
	/// Row for a property edited through a UITypeEditor or through its converter's standard values;
	/// which editor control it shows depends entirely on EditorType.
	/// </summary>
	public class DXDesignerUITypeEditorActionPanelLine : DXDesignerEditPropertyActionPanelLine {
		public DXDesignerUITypeEditorActionPanelLine(DxDesignerActionPanel panel, DesignerActionPropertyItem item, DesignerActionList list)
			: base(panel, item, list) {
			// Set at construction so LineEquals has a kind to compare; GetControlsCore computes it
			// again each time controls are built.
			EditorType = GetEditorType();
		}
		/// <summary>
		/// Returns null when there is no converter or it offers no standard values;
		/// UpdateSingleSelectionEditor then leaves the combo empty.
		/// </summary>
		protected TypeConverter.StandardValuesCollection GetStandardValues() {
			TypeConverter converter = PropertyDescriptor.Converter;
			if(converter != null && converter.GetStandardValuesSupported(Context))
				return converter.GetStandardValues(Context);
			return null;
		}
		protected bool SupportStandardValues {
			get {
				TypeConverter converter = PropertyDescriptor.Converter;
				return converter != null && converter.GetStandardValuesSupported(Context);
			}
		}
		/// <summary>
		/// Read-only button editor whose clicks go to OnModalButtonClick, which treats a Combo-kind
		/// button as "reset" and any other button as "open the modal editor". The Combo button is
		/// added only when the property can be reset.
		/// </summary>
		protected virtual BaseEdit CreateModalDialogEditor() {
			ButtonEdit buttonEdit = new ButtonEdit();
			buttonEdit.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
			buttonEdit.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.False;
			// For smart designer descriptors the reset test runs against the wrapped Instance;
			// otherwise the ActionList is the component, and a null descriptor always gets the
			// reset button.
			if(this.PropertyDescriptor is SmartDesignerActionList.SmartDesignerPropertyDescriptor) {
				SmartDesignerActionList.SmartDesignerPropertyDescriptor simpleDesignerPropertyDescriptor = this.PropertyDescriptor as SmartDesignerActionList.SmartDesignerPropertyDescriptor;
				if(PropertyDescriptor.CanResetValue(simpleDesignerPropertyDescriptor.Instance))
					buttonEdit.Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo));
			} else if(PropertyDescriptor == null || PropertyDescriptor.CanResetValue(ActionList))
				buttonEdit.Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo));
			buttonEdit.ButtonClick += new ButtonPressedEventHandler(OnModalButtonClick);
			return buttonEdit;
		}
		protected virtual BaseEdit CreateImageEditor() {
			return CreateModalDialogEditor();
		}
		/// <summary>
		/// Two rows match only if the base comparison holds and they chose the same editor kind.
		/// </summary>
		public override bool LineEquals(DXDesignerActionPanelLine line) {
			DXDesignerUITypeEditorActionPanelLine item = line as DXDesignerUITypeEditorActionPanelLine;
			if(line == null) return false;
			return base.LineEquals(line) && EditorType == item.EditorType;
		}
		/// <summary>
		/// Chooses both the control built in GetControlsCore and the fill step run in Update, so
		/// the two must stay in agreement.
		/// </summary>
		protected SmartTagUiEditorType EditorType { get; set; }
		protected UITypeEditor OriginalEditor { get; set; }
		/// <summary>
		/// The order of tests decides the result. Image editors win first. With no editor, standard
		/// values give a single selection and anything else a modal editor. After that come the
		/// modal style, the object selector, and then the dropdown subtypes. For example, a
		/// dropdown editor on a property whose converter supports standard values yields
		/// SingleSelectionEditor, unless the unwrapped editor's type name is AttributesEditor.
		/// Anything unmatched yields None.
		/// </summary>
		protected internal virtual SmartTagUiEditorType GetEditorType() {
			// Type tests use the unwrapped editor, while edit styles are still asked of Editor
			// itself.
			OriginalEditor = GetOriginalEditor(Editor);
			if(OriginalEditor is DXImageEditor || OriginalEditor is ImageOptionsEditor)
				return SmartTagUiEditorType.ImageEditor;
			if(Editor == null) {
				if(SupportStandardValues) return SmartTagUiEditorType.SingleSelectionEditor;
				return SmartTagUiEditorType.ModalEditor;
			}
			if(Editor.GetEditStyle(Context) == UITypeEditorEditStyle.Modal)
				return SmartTagUiEditorType.ModalEditor;
			if(Editor is ObjectSelectorEditor)
				return SmartTagUiEditorType.ObjectSelectionEditor;
			if(Editor.GetEditStyle(Context) == UITypeEditorEditStyle.DropDown) {
				if(OriginalEditor is ImageKeysEditor)
					return SmartTagUiEditorType.ImageKeysEditor;
				if(OriginalEditor is ImageIndexesEditor)
					return SmartTagUiEditorType.ImageIndexesEditor;
				if(SupportStandardValues) {
					// Matching by type name picks out editor types that this code does not
					// reference directly.
					if(OriginalEditor.GetType().Name == "AttributesEditor") return SmartTagUiEditorType.AttributesEditor;
					return SmartTagUiEditorType.SingleSelectionEditor;
				}
				if(OriginalEditor.GetType().Name == "MultilineStringEditor")
					return SmartTagUiEditorType.MultilineStringEditor;
			}
			return SmartTagUiEditorType.None;
		}
		/// <summary>
		/// For a type named UITypeEditorWrapper, reads its "source" field through NativeField.Try.
		/// It returns the wrapper itself when the field is not found, and null when the field holds
		/// something other than a UITypeEditor.
		/// </summary>
		protected UITypeEditor GetOriginalEditor(UITypeEditor editor) {
			if(editor == null) return null;
			if(editor.GetType().Name == "UITypeEditorWrapper") {
				FieldInfo fi = DevExpress.Utils.Helpers.NativeField.Try(editor.GetType(), "source");
				if (fi == null) return editor;
				return fi.GetValue(editor) as UITypeEditor;
			}
			return editor;
		}
		/// <summary>
		/// Recomputes the kind so the control built here matches the branch Update takes later.
		/// ImageKeysEditor reuses the image-index combo, which Update then fills with keys instead
		/// of indexes. The zero value of the enum gets a read-only text box.
		/// </summary>
		protected override List<Control> GetControlsCore() {
			List<Control> res = new List<Control>();
			BaseEdit edit = null;
			EditorType = GetEditorType();
			if(EditorType == SmartTagUiEditorType.ImageEditor)
				edit = CreateImageEditor();
			else if(EditorType == SmartTagUiEditorType.ModalEditor)
				edit = CreateModalDialogEditor();
			else if(EditorType == SmartTagUiEditorType.SingleSelectionEditor)
				edit = CreateSingleSelectionEditor();
			else if(EditorType == SmartTagUiEditorType.AttributesEditor)
				edit = CreateAttributesEditor();
			else if(EditorType == SmartTagUiEditorType.MultilineStringEditor)
				edit = CreateMultilineStringEditor();
			else if(EditorType == SmartTagUiEditorType.ObjectSelectionEditor)
				edit = CreateObjectSelectionEditor();
			else if(EditorType == SmartTagUiEditorType.ImageIndexesEditor)
				edit = CreateImageIndexesEditor();
			else if(EditorType == 0)
				edit = CreateUnknownEditor();
			else if(EditorType == SmartTagUiEditorType.Custom)
				edit = CreateCustomEditor();
			else if(EditorType == SmartTagUiEditorType.ImageKeysEditor)
				edit = CreateImageIndexesEditor();
			// The caption comes first and the editor second; Update and the change handlers read
			// them by position as Controls[0] and Controls[1]. When no editor was made, the list
			// is empty and Update returns early.
			if(edit != null) {
				res.Add(CreateCaptionControl());
				res.Add(edit);
			}
			return res;
		}
		protected virtual BaseEdit CreateCustomEditor() {
			return CreateUnknownEditor();
		}
		/// <summary>
		/// Shows the value without allowing edits, for kinds that have no dedicated editor.
		/// </summary>
		protected virtual BaseEdit CreateUnknownEditor() {
			TextEdit res = new TextEdit();
			res.Properties.ReadOnly = true;
			return res;
		}
		protected virtual BaseEdit CreateImageIndexesEditor() {
			ImageComboBoxEdit res = new ImageComboBoxEdit();
			res.Properties.UseAdvancedMode = Utils.DefaultBoolean.False;
			res.EditValueChanged += OnImageIndexesEditValueChanged;
			return res;
		}
		/// <summary>
		/// The chosen item's value, an image index or a key string, is written straight through
		/// SetValue.
		/// </summary>
		protected virtual void OnImageIndexesEditValueChanged(object sender, EventArgs e) {
			SetValue(((ImageComboBoxEdit)sender).EditValue);
		}
		/// <summary>
		/// Finds an ImageListAttribute on the property and reads the component property it names
		/// from the instance that DXObjectWrapper.GetInstance returns. The result is null when
		/// there is no context, no such attribute or no matching property.
		/// </summary>
		protected object GetImageListValue() {
			if(Context == null || Context.PropertyDescriptor == null) return null;
			foreach(object obj in Context.PropertyDescriptor.Attributes) {
				ImageListAttribute att = obj as ImageListAttribute;
				if(att != null) {
					object component = DXObjectWrapper.GetInstance(Context);
					Type type = component.GetType();
					System.Reflection.PropertyInfo colInfo = type.GetProperty(att.Name);
					if(colInfo != null)
						return colInfo.GetValue(component, null);
				}
			}
			return null;
		}
		/// <summary>
		/// Built around OriginalEditor cast to ObjectSelectorEditor; the text it displays comes
		/// from the property's converter rather than from the object's own ToString.
		/// </summary>
		protected virtual DXObjectSelectorEditor CreateObjectSelectionEditor() {
			DXObjectSelectorEditor res = new DXObjectSelectorEditor((ObjectSelectorEditor)OriginalEditor, Context, Panel.ServiceProvider);
			res.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.False;
			res.CustomDisplayText += OnSelectionEditorCustomDisplayText;
			res.EditValueChanged += new EventHandler(OnObjectSelectorEditValueChanged);
			return res;
		}
		void OnSelectionEditorCustomDisplayText(object sender, CustomDisplayTextEventArgs e) {
			e.DisplayText = PropertyDescriptor.Converter.ConvertToString(Context, System.Globalization.CultureInfo.CurrentCulture, e.Value);
		}
		/// <summary>
		/// The text is committed both on focus loss and when the popup closes normally.
		/// </summary>
		protected virtual BaseEdit CreateMultilineStringEditor() {
			SmartTagMemoEdit res = new SmartTagMemoEdit();
			res.Properties.UseAdvancedMode = Utils.DefaultBoolean.False;
			res.Properties.ShowIcon = false;
			res.Properties.TextEditStyle = TextEditStyles.Standard;
			res.LostFocus += new EventHandler(OnTextValueChanged);
			res.Properties.CloseUp += new CloseUpEventHandler(OnPopupClose);
			return res;
		}
		/// <summary>
		/// Only a Normal close commits. The popup's value is also put back into the edit so the
		/// displayed text matches what was stored.
		/// </summary>
		void OnPopupClose(object sender, CloseUpEventArgs e) {
			if(e.CloseMode == PopupCloseMode.Normal) {
				SetValue(e.Value);
				((BaseEdit)sender).EditValue = e.Value;
			}
		}
		protected virtual BaseEdit CreateSingleSelectionEditor() {
			ImageComboBoxEdit res = new ImageComboBoxEdit();
			res.Properties.UseAdvancedMode = Utils.DefaultBoolean.False;
			res.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
			res.EditValueChanged += OnComboBoxEditValueChanged;
			return res;
		}
		protected virtual BaseEdit CreateAttributesEditor() {
			CheckedComboBoxEdit res = new CheckedComboBoxEdit();
			res.Properties.UseAdvancedMode = Utils.DefaultBoolean.False;
			res.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
			res.EditValueChanged += OnAttributeEditValueChanged;
			return res;
		}
		/// <summary>
		/// Rebuilds the items from the standard values, showing each one through the converter and
		/// keeping the raw object as the item value. The item equal to Value is selected; for
		/// example, with three values and the second one current, SelectedIndex becomes 1. A null
		/// standard value is listed but never selected by this loop.
		/// </summary>
		protected virtual void UpdateSingleSelectionEditor(BaseEdit edit) {
			ImageComboBoxEdit combo = (ImageComboBoxEdit)edit;
			combo.Properties.Items.Clear();
			var collection = GetStandardValues();
			if(collection == null) return;
			foreach(object obj in collection) {
				string text = PropertyDescriptor.Converter.ConvertToString(Context, System.Globalization.CultureInfo.CurrentCulture, obj);
				combo.Properties.Items.Add(new ImageComboBoxItem(text, obj));
				if(obj != null && obj.Equals(Value))
					combo.SelectedIndex = combo.Properties.Items.Count - 1;
			}
		}
		/// <summary>
		/// The checkable items come from the property's type through SetFlags.
		/// </summary>
		protected virtual void UpdateAttributesEditor(BaseEdit edit) {
			CheckedComboBoxEdit combo = (CheckedComboBoxEdit)edit;
			combo.Properties.SetFlags(PropertyDescriptor.PropertyType);
		}
		/// <summary>
		/// True while Update fills the editor and assigns EditValue, so guarded handlers ignore the
		/// changes Update itself causes instead of writing them back through SetValue.
		/// </summary>
		protected bool SuppressEditValueChanged { get; set; }
		protected BaseEdit Edit { get; set; }
		/// <summary>
		/// Does nothing when GetControlsCore produced no controls. Otherwise it sets the caption,
		/// remembers the editor, fills it according to EditorType and assigns Value. The finally
		/// block clears the flag so a failing assignment cannot leave the handlers muted.
		/// </summary>
		public override void Update() {
			base.Update();
			if(this.Controls.Count == 0) return;
			this.Controls[0].Text = DisplayName;
			var edit = (BaseEdit)this.Controls[1];
			Edit = edit;
			SuppressEditValueChanged = true;
			if(EditorType == SmartTagUiEditorType.ImageEditor)
				UpdateImageEditor(edit);
			else if(EditorType == SmartTagUiEditorType.SingleSelectionEditor)
				UpdateSingleSelectionEditor(edit);
			else if(EditorType == SmartTagUiEditorType.MultilineStringEditor) {
				UpdateMultilineStringEditor(edit);
			} else if(EditorType == SmartTagUiEditorType.AttributesEditor)
				UpdateAttributesEditor(edit);
			else if(EditorType == SmartTagUiEditorType.ObjectSelectionEditor)
				UpdateObjectSelectionEditor(edit);
			else if(EditorType == SmartTagUiEditorType.ImageIndexesEditor)
				UpdateImageIndexesEditor(edit);
			else if(EditorType == SmartTagUiEditorType.Custom)
				UpdateCustomEditor(edit);
			else if(EditorType == SmartTagUiEditorType.ImageKeysEditor)
				UpdateImageKeysEditor(edit);
			try {
				edit.EditValue = Value;
			}finally {
				SuppressEditValueChanged = false;
			}
		}
		protected virtual void UpdateCustomEditor(BaseEdit edit) {
		}
		/// <summary>
		/// The current value becomes the button's context image. ImageOptions are copied whole,
		/// while an SvgImage or Image goes into fresh options so earlier images are cleared. The
		/// SVG size is always set to 16×16.
		/// </summary>
		void UpdateImageEditor(BaseEdit edit) {
			ButtonEdit buttonEdit = (ButtonEdit)edit;
			if(Value is ImageOptions) {
				buttonEdit.Properties.ContextImageOptions.Assign((ImageOptions)Value);
			}
			else if (Value is DevExpress.Utils.Svg.SvgImage) {
				buttonEdit.Properties.ContextImageOptions.Assign(new DevExpress.XtraEditors.Repository.ContextImageOptions());
				buttonEdit.Properties.ContextImageOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)Value;
			}
			else {
				buttonEdit.Properties.ContextImageOptions.Assign(new DevExpress.XtraEditors.Repository.ContextImageOptions());
				buttonEdit.Properties.ContextImageOptions.Image = Value as Image;
			}
			buttonEdit.Properties.ContextImageOptions.SvgImageSize = new Size(16, 16);
		}
		/// <summary>
		/// The items run from -1, shown as "(none)", to count-1, and each item uses i as both its
		/// value and its image index. For example, a list of 3 images gives the items -1, 0, 1 and
		/// 2.
		/// </summary>
		void UpdateImageIndexesEditor(BaseEdit edit) {
			ImageComboBoxEdit imageCombo = (ImageComboBoxEdit)edit;
			imageCombo.Properties.Items.Clear();
			object value = GetImageListValue();
			imageCombo.Properties.SmallImages = value;
			if(value == null) return;
			int imageCount = DevExpress.Utils.ImageCollection.GetImageListImageCount(value);
			for(int i = -1; i < imageCount; i++) {
				string text = i == -1 ? "(none)" : i.ToString();
				imageCombo.Properties.Items.Add(new ImageComboBoxItem(text, i, i));
			}
		}
		/// <summary>
		/// Uses the same list source as the index variant; with no list found, the combo stays
		/// empty and SmallImages is null.
		/// </summary>
		void UpdateImageKeysEditor(BaseEdit edit) {
			ImageComboBoxEdit imageCombo = (ImageComboBoxEdit)edit;
			imageCombo.Properties.Items.Clear();
			object value = GetImageListValue();
			imageCombo.Properties.SmallImages = value;
			if(value == null) return;
			int imageCount = DevExpress.Utils.ImageCollection.GetImageListImageCount(value);
			// The empty key stands for no image and shows image index -1. Each item's value is the
			// key string, and its image is the loop index i.
			imageCombo.Properties.Items.Add(new ImageComboBoxItem("(none)", string.Empty, -1));
			for(int i = 0; i < imageCount; i++) {
				string text = DevExpress.Utils.ImageCollection.GetImageCollectionImageKey(value, i);
				imageCombo.Properties.Items.Add(new ImageComboBoxItem(text, text, i));
			}
		}
		void UpdateObjectSelectionEditor(BaseEdit edit) {
			DXObjectSelectorEditor selectorEdit = (DXObjectSelectorEditor)edit;
			selectorEdit.RefreshData();
		}
		/// <summary>
		/// The new value is produced by OriginalEditor only when it implements IDXObjectSelector,
		/// which receives the old Value and the chosen edit value; without that interface the
		/// change is ignored.
		/// </summary>
		void OnObjectSelectorEditValueChanged(object sender, EventArgs e) {
			if(SuppressEditValueChanged) return;
			DXObjectSelectorEditor.IDXObjectSelector selector = OriginalEditor as DXObjectSelectorEditor.IDXObjectSelector;
			if(selector == null)
				return;
			object val = selector.SetValue(Context, Panel.ServiceProvider, Value, ((BaseEdit)sender).EditValue);
			SetValue(val);
		}
		void UpdateMultilineStringEditor(BaseEdit edit) {
		}
		void OnTextValueChanged(object sender, EventArgs e) {
			if(SuppressEditValueChanged) return;
			SetValue(((BaseEdit)sender).EditValue);
		}
		/// <summary>
		/// Reads the editor at position 1, the same control GetControlsCore built, rather than
		/// using sender.
		/// </summary>
		void OnComboBoxEditValueChanged(object sender, EventArgs e) {
			if(SuppressEditValueChanged) return;
			SetValue(((ComboBoxEdit)this.Controls[1]).EditValue);
		}
		void OnAttributeEditValueChanged(object sender, EventArgs e) {
			if(SuppressEditValueChanged) return;
			SetValue(((CheckedComboBoxEdit)this.Controls[1]).EditValue);
		}
		/// <summary>
		/// The Combo button resets the property on the wrapped instance or the action list, reads
		/// the value back into Value and calls Update to refresh the editor. Any other button hides
		/// the smart-tag popup and opens the property's editor through the designer of
		/// RelatedComponent. Any exception is shown in the panel instead of being thrown.
		/// </summary>
		protected virtual void OnModalButtonClick(object sender, ButtonPressedEventArgs e) {
			try {
				if(e.Button.Kind == ButtonPredefines.Combo) {
					if(this.PropertyDescriptor is SmartDesignerActionList.SmartDesignerPropertyDescriptor) {
						SmartDesignerActionList.SmartDesignerPropertyDescriptor simpleDesignerPropertyDescriptor = this.PropertyDescriptor as SmartDesignerActionList.SmartDesignerPropertyDescriptor;
						if(PropertyDescriptor.CanResetValue(simpleDesignerPropertyDescriptor.Instance)) {
							PropertyDescriptor.ResetValue(simpleDesignerPropertyDescriptor.Instance);
							Value = PropertyDescriptor.GetValue(simpleDesignerPropertyDescriptor.Instance);
						}
					} else if(PropertyDescriptor.CanResetValue(ActionList)) {
						PropertyDescriptor.ResetValue(ActionList);
						Value = PropertyDescriptor.GetValue(ActionList);
					}
					Update();
				} else {
					ComponentSmartTagPopupManager.Current.HideUI();
					if(this.PropertyDescriptor is SmartDesignerActionList.SmartDesignerPropertyDescriptor) {
						SmartDesignerActionList.SmartDesignerPropertyDescriptor simpleDesignerPropertyDescriptor = this.PropertyDescriptor as SmartDesignerActionList.SmartDesignerPropertyDescriptor;
						EditorContextHelper.EditValue(EditorContextHelper.GetDesigner(RelatedComponent), simpleDesignerPropertyDescriptor.Instance, PropertyDescriptor.Name);
					}
					else {
						EditorContextHelper.EditValue(EditorContextHelper.GetDesigner(RelatedComponent), ActionList, PropertyDescriptor.Name);
					}
				}
			} catch(Exception ex) {
				Panel.ShowError(DxDesignerActionPanel.SRGetString("DesignerActionPanel_ErrorActivatingDropDown", ex.Message));
			}
		}
		/// <summary>
		/// Memo editor whose repository item starts with the text editor disabled;
		/// CreateMultilineStringEditor switches it to Standard.
		/// </summary>
		internal class SmartTagMemoEdit : MemoExEdit {
			protected override DevExpress.XtraEditors.Repository.RepositoryItem CreateRepositoryItemCore() {
				return new RepositoryItemSmartTagMemoEdit();
			}
		}
		internal class RepositoryItemSmartTagMemoEdit : DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit {
			/// <summary>
			/// A null backing field means DisableTextEditor. The setter compares against the
			/// effective style, so assigning DisableTextEditor while the field is unset stores
			/// nothing and raises no change.
			/// </summary>
			public override TextEditStyles TextEditStyle { get { return fTextEditStyle.HasValue ? fTextEditStyle.Value : TextEditStyles.DisableTextEditor; } set { if(TextEditStyle == value) return; fTextEditStyle = value; OnPropertiesChanged(); } }
		} 
	}
	/// <summary>
	/// Caption plus a plain text box; the value is committed when the text box loses focus.
	/// </summary>
	internal class DXDesignerTextBoxEditorActionPanelLine : DXDesignerEditPropertyActionPanelLine {
		public DXDesignerTextBoxEditorActionPanelLine(DxDesignerActionPanel panel, DesignerActionPropertyItem item, DesignerActionList list) : base(panel, item, list) { }
		protected override List<Control> GetControlsCore() {
			List<Control> res = new List<Control>();
			res.Add(CreateCaptionControl());
			var edit = new TextEdit();
			res.Add(edit);
			return res;
		}
		public override void Update() {
			base.Update();
			// Both the caption and the editor must exist, because they are read at positions 0 and
			// 1.
			if(Controls.Count < 2) return;
			((TextEdit)Controls[1]).EditValue = Value;
			((TextEdit)Controls[1]).LostFocus += new EventHandler(OnTextEditLostFocus);
			Controls[0].Text = DisplayName;
		}
		protected virtual void OnTextEditLostFocus(object sender, EventArgs e) {
			SetValue(((TextEdit)Controls[1]).EditValue);
		}
	}
	/// <summary>
	/// A single CheckEdit that carries its own caption text, so there is no separate caption
	/// control.
	/// </summary>
	internal class DXDesignerCheckBoxEditorActionPanelLine : DXDesignerEditPropertyActionPanelLine {
		public DXDesignerCheckBoxEditorActionPanelLine(DxDesignerActionPanel panel, DesignerActionPropertyItem item, DesignerActionList list) : base(panel, item, list) { }
		protected override List<Control> GetControlsCore() {
			List<Control> res = new List<Control>();
			var edit = new CheckEdit();
			res.Add(edit);
			return res;
		}
		public override void Update() {
			base.Update();
			if(Controls.Count == 0) return;
			var edit = (CheckEdit)Controls[0];
			// The unboxing cast requires Value to be a non-null bool; any other value throws here.
			edit.Checked = (bool)Value;
			edit.CheckedChanged += new EventHandler(OnCheckedChanged);
			edit.Text = PropertyItem.DisplayName;
		}
		protected virtual void OnCheckedChanged(object sender, EventArgs e) {
			SetValue(((CheckEdit)Controls[0]).Checked);
		}
	}
	/// <summary>
	/// Bold label row; top-level headers use HeaderLabelControl and sub-headers use a plain
	/// LabelControl.
	/// </summary>
	internal class DXDesignerHeaderActionPanelLine : DXDesignerTextActionPanelLine {
		public DXDesignerHeaderActionPanelLine(DxDesignerActionPanel panel, DesignerActionHeaderItem item, DesignerActionList list, bool isSubHeader) : base(panel, item, list) {
			IsSubHeader = isSubHeader;
		}
		public DesignerActionHeaderItem HeaderItem { get { return (DesignerActionHeaderItem)Item; } }
		public bool IsSubHeader { get; private set; }
		protected override LabelControl CreateLabelControlCore() {
			if(IsSubHeader)
				return new LabelControl();
			return new HeaderLabelControl();
		}
		/// <summary>
		/// Calls the base first so the shared alignment and docking apply, then overrides the
		/// padding to 6 on every side (scaled) and removes the margin.
		/// </summary>
		protected override LabelControl CreateLabelControl() {
			LabelControl res = base.CreateLabelControl();
			res.Padding = ScaleUtils.ScalePadding(new Padding(6));
			res.Appearance.FontStyleDelta = FontStyle.Bold;
			res.Margin = Padding.Empty;
			return res;
		}
	}
	/// <summary>
	/// Single label row whose text is the item's DisplayName.
	/// </summary>
	internal class DXDesignerTextActionPanelLine : DXDesignerActionPanelLine {
		public DXDesignerTextActionPanelLine(DxDesignerActionPanel panel, DesignerActionTextItem item, DesignerActionList list) : base(panel, item, list) { }
		public DesignerActionTextItem TextItem { get { return (DesignerActionTextItem)Item; } }
		protected override List<Control> GetControlsCore() {
			List<Control> res = new List<Control>();
			res.Add(CreateLabelControl());
			return res;
		}
		protected virtual LabelControl CreateLabelControlCore() {
			return new LabelControl();
		}
		protected virtual LabelControl CreateLabelControl() {
			LabelControl ctrl = CreateLabelControlCore();
			// An ampersand in the display name is shown literally instead of being treated as a
			// mnemonic marker.
			ctrl.Appearance.TextOptions.HotkeyPrefix = HKeyPrefix.None;
			ctrl.Appearance.TextOptions.VAlignment = VertAlignment.Center;
			ctrl.Appearance.TextOptions.HAlignment = HorzAlignment.Near;
			ctrl.Padding = ScaleUtils.ScalePadding(new Padding(6, 3, 6, 3));
			ctrl.Dock = DockStyle.Fill;
			// With docking set to Fill and vertical autosize, long text wraps and the label grows
			// taller rather than wider.
			ctrl.AutoSizeMode = LabelAutoSizeMode.Vertical;
			return ctrl;
		}
		public override void Update() {
			base.Update();
			if(Controls.Count == 0) return;
			LabelControl ctrl = (LabelControl)Controls[0];
			ctrl.Text = TextItem.DisplayName;
		}
	}
}
