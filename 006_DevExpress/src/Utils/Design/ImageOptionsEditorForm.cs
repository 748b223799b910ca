/*
 * Provides the design-time picker form for an image option value. Init wraps the current value in
 * a resource picker provider and passes it to the base services. LoadData fills the raster and SVG
 * image galleries on a background task, and its completion action DataLoaded restores saved
 * properties. The text properties relabel the resource-type checkboxes on both gallery pages and
 * the resource-scope captions of the editor view. The picker provider belongs to the form and is
 * released only when the form is disposed.
 */
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Svg;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.Utils.Design {
	public class ImageOptionsEditorForm : ImageEditorFormBase {
		public ImageOptionsEditorForm() { }
		public ImageOptionsEditorForm(bool useDefaultPicker, bool allowMultiSelect, Size? desiredImageSize) : base(useDefaultPicker, allowMultiSelect, desiredImageSize) { }
		public ImageOptionsEditorForm(ImagePickerFormOptions options) : base (options) {}
		public override bool IsAsync => false;
		/// <summary>
		/// Created by Init and owned by this form. Dispose releases it.
		/// </summary>
		IResourcePickerProvider pickerProvider;
		/// <summary>
		/// Cached scope captions. Null means the value has not been read from EditorView yet.
		/// </summary>
		string localResourceScopeDisplayTextCore;
		string projectResourceScopeDisplayTextCore;
		protected override ImagePickerFormOptions CreateOptions() {
			// Options casts base.Options to this type. Options passed to the constructor that
			// takes ImagePickerFormOptions must therefore be an ImageOptionsPickerFormOptions.
			return new ImageOptionsPickerFormOptions(true, false, null, false) { ResourceType = DXImageGalleryResourceType.Form };
		}
		protected override string RegistryStorePath { get { return @"Software\Developer Express\Designer\ImageOptionsEditorForm\"; } }
		public ImageOptionsPickerFormOptions Options { get { return (ImageOptionsPickerFormOptions)base.Options; } }
		public void Init(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			this.pickerProvider = CreateWrapper(provider, value);
			InitServices(provider, pickerProvider, null);
		}
		protected virtual IResourcePickerProvider CreateWrapper(IServiceProvider provider, object value) {
			// A null value falls back to the Bitmap type, so an empty property still opens a
			// raster picker.
			var type = value?.GetType() ?? typeof(Bitmap);
			return new AllResourcePickerUIWrapper(value, type, provider);
		}
		public override void LoadData() {
			new BackgroundTaskHelper(new Action(LoadAllGalleries), new Action(DataLoaded)).Start();
		}
		void LoadAllGalleries()
		{
			// Both the raster and the SVG storage are loaded, so either gallery page has data when
			// DataLoaded runs.
			DXImageGalleryStorage.Default.Load();
			DXSvgImageGalleryStorage.Default.Load();
		}
		public override void DataLoaded() {
			RestorePropertiesCore();
		}
		public string ProjectResourceTypeCheckboxDisplayText {
			// Item 0 is the project resource choice and item 1 is the form resource choice. The
			// setter writes both gallery pages so their labels match, but the getter reads only
			// the raster page.
			get { return this.DXImageGalleryPage.ResourceType.Properties.Items[0].Description; }
			set {
				this.DXImageGalleryPage.ResourceType.Properties.Items[0].Description = value;
				this.SvgImageGalleryPage.ResourceType.Properties.Items[0].Description = value;
			}
		}
		public string FormResourceTypeCheckboxDisplayText {
			get { return this.DXImageGalleryPage.ResourceType.Properties.Items[1].Description; }
			set {
				this.DXImageGalleryPage.ResourceType.Properties.Items[1].Description = value;
				this.SvgImageGalleryPage.ResourceType.Properties.Items[1].Description = value;
			}
		}
		public string LocalResourceScopeDisplayText {
			get {
				// Reads the caption from EditorView only once. While EditorView is null, the
				// getter returns null and tries again on the next call.
				if (localResourceScopeDisplayTextCore == null && EditorView != null) {
					localResourceScopeDisplayTextCore = EditorView.LocalResourceScopeDisplayText;
				}
				return localResourceScopeDisplayTextCore;
			}
			set {
				// The value is cached even when there is no view yet. A later get then returns it,
				// but it is not pushed to a view created afterwards.
				if (EditorView != null) {
					EditorView.LocalResourceScopeDisplayText = value;
				}
				localResourceScopeDisplayTextCore = value;
			}
		}
		public string ProjectResourceScopeDisplayText {
			get {
				if (projectResourceScopeDisplayTextCore == null && EditorView != null) {
					projectResourceScopeDisplayTextCore = EditorView.ProjectResourceScopeDisplayText;
				}
				return projectResourceScopeDisplayTextCore;
			}
			set {
				if (EditorView != null) {
					EditorView.ProjectResourceScopeDisplayText = value;
				}
				projectResourceScopeDisplayTextCore = value;
			}
		}
		protected override void Dispose(bool disposing) {
			if (disposing) {
				// Releases the provider built in Init only on an explicit dispose, before the base
				// form cleans up.
				DisposeHelper.Dispose(ref this.pickerProvider);
			}
			base.Dispose(disposing);
		}
	}
}
