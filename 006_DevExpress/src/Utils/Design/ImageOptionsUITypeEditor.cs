/*
 * Design-time type editors for image options. The generic base opens a new TForm modally, lets a
 * subclass seed it from the edited value, and on OK applies the result. It brackets Apply with
 * component-changing and component-changed notifications. For a multiselection, the form edits a
 * fresh empty value, and the result is then copied into each selected instance. ImageOptionsEditor
 * writes the chosen SVG or raster image into the matching property. FormIconOptionsEditor adds a
 * form-icon fallback for image previews, and ImageOptionsSimpleEditor reports no edit button.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing;
using DevExpress.Utils.Extensions;
using System.ComponentModel.Design;
using DevExpress.Utils.Design;
using DevExpress.Utils.Svg;
namespace DevExpress.Utils.Design {
	using ImageOptions = DevExpress.Utils.ImageOptions;
	using BaseFormIconOptions = DevExpress.XtraEditors.BaseFormIconOptions;
	/// <summary>
	/// TForm needs a parameterless constructor because a new form is built for each edit. TValue is
	/// a class so that descriptor values can be cast with as.
	/// </summary>
	internal abstract class ImageOptionsUITypeEditorBase<TForm, TValue> : ImageEditorCore where TForm : Form, new() where TValue : class {
		/// <summary>
		/// These are set on each EditValue call before InitializeForm, so overrides can read them
		/// through Context, Provider and Value. They keep the last values after the call.
		/// </summary>
		ITypeDescriptorContext context;
		IServiceProvider provider;
		TValue value;
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			// Outside design mode the style is None, so no dialog button is offered.
			return DesignTimeTools.IsDesignMode ? UITypeEditorEditStyle.Modal : UITypeEditorEditStyle.None;
		}
		public sealed override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object obj) {
			// Without an editor service, or when the dialog is cancelled, control falls through to
			// base.EditValue.
			var wfes = provider.GetService<IWindowsFormsEditorService>();
			if(wfes != null) {
				var imageOptions = (TValue)obj;
				LookAndFeelServiceHelper.AddVsLookAndFeelService(provider);
				using(TForm form = new TForm()) {
					this.context = context;
					this.provider = provider;
					// Uses the Context property, so the context field must already be assigned
					// above.
					bool isMultiselect = DesignTimeMultiselectHelper.IsMultiselect(imageOptions, Context);
					// For a multiselection the form works on an empty value rather than on one of
					// the selected instances.
					this.value = isMultiselect ? CreateEmptyOptionsForMultiSelect() : imageOptions;
					InitializeForm(form);
					if(ShowDesignTimeDialog(form, wfes) == DialogResult.OK) {
						// The order is changing notification, BeforeApplyChanges, Apply,
						// multiselect copy, AfterApplyChanges, then changed notification. Every
						// write to the value happens inside the notifications.
						context.OnComponentChanging();
						var component = context.GetComponent();
						if(component != null)
							BeforeApplyChanges(component);
						TValue result = Apply(form);
						if(isMultiselect)
							AssignMultiselectValues(context, result);
						if(component != null)
							AfterApplyChanges(component);
						context.OnComponentChanged();
						return result;
					}
				}
			}
			return base.EditValue(context, provider, obj);
		}
		void AssignMultiselectValues(ITypeDescriptorContext context, TValue result) {
			// In a multiselection, Instance is an object array, and descriptor i belongs to
			// instance i.
			var instances = (object[])context.Instance;
			var pds = DesignTimeMultiselectHelper.GetPropertyDescriptors(context);
			for(int i = 0; i < instances.Length; i++) {
				AssignResultValueForMultiSelect(pds[i].GetValue(instances[i]) as TValue, result);
			}
		}
		protected ITypeDescriptorContext Context { get { return context; } }
		protected IServiceProvider Provider { get { return provider; } }
		protected TValue Value { get { return value; } }
		protected virtual void InitializeForm(TForm editorForm) { }
		protected virtual void BeforeApplyChanges(IComponent component) { }
		protected virtual void AfterApplyChanges(IComponent component) { }
		protected abstract void AssignResultValueForMultiSelect(TValue realOptions, TValue result);
		protected abstract TValue CreateEmptyOptionsForMultiSelect();
		protected abstract Image ValueToImage(TValue value);
		protected abstract TValue Apply(TForm editorForm);
	}
	internal class ImageOptionsEditor : ImageOptionsUITypeEditorBase<ImageOptionsEditorForm, ImageOptions> {
		protected override void InitializeForm(ImageOptionsEditorForm editorForm) {
			// The SVG image takes precedence: when both are set, the picker opens on SvgImage.
			object val = (object)Value.SvgImage ?? Value.Image;
			editorForm.Init(Context, Provider, val);
		}
		protected override void BeforeApplyChanges(IComponent component) {
			var changeService = Provider.GetService<IComponentChangeService>();
			if(changeService != null) {
				// A null member descriptor reports the whole component as changing.
				changeService.OnComponentChanging(component, null);
			}
		}
		protected override void AfterApplyChanges(IComponent component) {
			InvalidateSmartTagIfOpened(component);
			RaiseComponentChanged(component);
		}
		protected override Image ValueToImage(ImageOptions value) {
			return value.GetImage((ISvgPaletteProvider)null);
		}
		void RaiseComponentChanged(IComponent component) {
			var changeService = Provider.GetService<IComponentChangeService>();
			if(changeService != null) {
				changeService.OnComponentChanged(component, null, null, null);
			}
		}
		void InvalidateSmartTagIfOpened(IComponent component) {
			BaseDesignerActionListGlyphHelper.RefreshSmartPanelContent(component, false);
		}
		protected override ImageOptions Apply(ImageOptionsEditorForm editorForm) {
			// ApplyCore is skipped while the active page waits for a design tool server response.
			// EditValue is then read as it stands.
			if(!editorForm.ActivePage.NeedWaitResponseDesignToolServer) { 
				editorForm.EditorView.ViewModel.ApplyCore();
			}
			var newValue = editorForm.EditValue;
			// A null result clears both images and resets the property related to Image.
			if(newValue == null) {
				Value.SvgImage = null;
				Value.Image = null;
				RelatedPropertyResolver.ResetRelatedProperty(Value, GetImageProperty());
			} else if(newValue is SvgImage) {
				Value.SvgImage = (SvgImage)newValue;
				Value.Image = null;
				RelatedPropertyResolver.ResetRelatedProperty(Value, GetImageProperty());
			} else if(newValue is Image) {
				// A raster image goes to LargeImage or Image. SvgImage is cleared afterwards, so
				// the raster image is the one shown.
				var prop = GetTargetProperty(editorForm.Options);
				prop.SetValue(Value, newValue);
				RelatedPropertyResolver.Check(editorForm.Options, Value, prop, Provider, newValue);
				Value.SvgImage = null;
			} else {
				// Any other result type throws, with the type name as the message.
				throw new NotSupportedException(newValue.GetType().FullName);
			}
			return Value;
		}
		PropertyDescriptor GetImageProperty() {
			return GetImagePropertyCore("Image");
		}
		PropertyDescriptor GetLargeImageProperty() {
			return GetImagePropertyCore("LargeImage");
		}
		PropertyDescriptor GetImagePropertyCore(string propertyName) {
			// Returns null when the options type has no property with that name. GetTargetProperty
			// relies on this for its fallback.
			return TypeDescriptor.GetProperties(Value)[propertyName];
		}
		PropertyDescriptor GetTargetProperty(ImagePickerFormOptions options) {
			// Example: with IsLargeGalleryImage true on a type without LargeImage, the first
			// lookup yields null and Image is used.
			return options.IsLargeGalleryImage ? GetLargeImageProperty() ?? GetImageProperty() : GetImageProperty();
		}
		protected override void AssignResultValueForMultiSelect(ImageOptions realValue, ImageOptions resultValue) {
			// Reset comes before Assign, so settings absent from the result do not survive from
			// the instance's old values.
			realValue.Reset();
			realValue.Assign(resultValue);
		}
		protected override ImageOptions CreateEmptyOptionsForMultiSelect() {
			return new ImageOptions();
		}
	}
	internal class FormIconOptionsEditor : ImageOptionsEditor {
		Image prevIconImage;
		/// <summary>
		/// The bitmap made from the icon on the previous call is disposed first. A returned icon
		/// bitmap therefore stays valid only until the next call.
		/// </summary>
		protected override Image ValueToImage(ImageOptions value) {
			var image = base.ValueToImage(value);
			if(prevIconImage != null) {
				prevIconImage.Dispose();
				prevIconImage = null;
			}
			if(image != null) return image;
			// The icon is used only when the options yield no image, and only when the options are
			// BaseFormIconOptions with an Icon set.
			return prevIconImage = GetIconImage(value as BaseFormIconOptions);
		}
		Image GetIconImage(BaseFormIconOptions iconOptions) {
			if(iconOptions == null || iconOptions.Icon == null) return null;
			return iconOptions.Icon.ToBitmap();
		}
	}
	internal class ImageOptionsSimpleEditor : ImageOptionsEditor {
		/// <summary>
		/// Always None, even in design mode, so this editor never opens the dialog.
		/// </summary>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.None;
		}
	}
}
