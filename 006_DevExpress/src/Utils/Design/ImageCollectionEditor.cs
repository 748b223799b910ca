/*
 * A collection editor for the Images property of image collections. EditValue stores the provider
 * and the original value, which are later used when creating new items and when writing the edited
 * list back. Items are created through the image-collection item factory, one for each of four
 * source types, and are displayed by name, by their image's converted text, or by their type name.
 */
using DevExpress.Utils;
using DevExpress.Utils.Design.Serialization;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms.Design;
namespace DevExpress.Utils.Design
{
	public class ImageCollectionEditor : DXCollectionEditorBase
	{
		IServiceProvider provider;
		object editValueCore;
		public ImageCollectionEditor(Type type) : base(type) { }
		protected override DXCollectionEditorBase.UISettings GetCollectionEditorUISettings() {
			var ret = base.GetCollectionEditorUISettings();
			ret.ShowItemIndexes = true;
			return ret;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			// Kept because CreateInstance needs the provider and SetEditValueFromCollectionForm
			// needs the original value after the form has closed.
			this.provider = provider;
			this.editValueCore = value;
			return base.EditValue(context, provider, value);
		}
		protected override IList GetObjectsFromInstance(object instance) {
			if (instance == null)
				return null;
			if (instance is IList)
				return instance as IList;
			return base.GetObjectsFromInstance(instance);
		}
		/// <summary>
		/// Offers four "add" choices with fixed display names, one for each image source type.
		/// </summary>
		protected override ItemTypeInfo[] CreateNewItemTypeInfos() {
			return new DXCollectionEditorBase.ItemTypeInfo[] {
				new DXCollectionEditorBase.ItemTypeInfo {
					Type = typeof(ImageInfo),
					DisplayName = "Load From Disk",
					UseDefaultDisplayNameBehavior=false,
				},
				new DXCollectionEditorBase.ItemTypeInfo {
					Type = typeof(DXGalleryImageInfo),
					DisplayName = "Load From DevExpress Gallery",
					UseDefaultDisplayNameBehavior =  false,
				},
				new DXCollectionEditorBase.ItemTypeInfo {
					Type = typeof(ProjectImageInfo),
					DisplayName = "Load From Project Resources",
					UseDefaultDisplayNameBehavior =  false,
				},
				new DXCollectionEditorBase.ItemTypeInfo {
					Type = typeof(SolutionImageInfo),
					DisplayName = "Load From Referenced Assemblies",
					UseDefaultDisplayNameBehavior =  false,
				},
			};
		}
		protected override object CreateInstance(Type type) {
			// Each new item comes from the factory for the chosen type, using a context built on
			// the owning component.
			return ImageCollectionFactory.Default.GetItemFactory(type).Create(new ImageCollectionDesignTimeContext(GetInstance(), provider, false, true));
		}
		protected virtual IComponent GetInstance() {
			if (Context == null)
				return null;
			// A SharedImageCollection is replaced by its ImageSource, so new items target the
			// underlying component.
			if (Context.Instance is SharedImageCollection)
				return ((SharedImageCollection)Context.Instance).ImageSource;
			return Context.Instance as System.ComponentModel.IComponent;
		}
		/// <summary>
		/// Falls back from the item's name to its image's converted text, then to the item's type
		/// name; values that are not ImageInfo show as empty.
		/// </summary>
		protected override string GetDisplayText(object value) {
			if (value == null)
				return string.Empty;
			ImageInfo ii = value as ImageInfo;
			if (ii != null) {
				if (!string.IsNullOrEmpty(ii.Name))
					return ii.Name;
				string res = ii.Image != null ? TypeDescriptor.GetConverter(ii.Image).ConvertToString(ii.Image) : null;
				if (!string.IsNullOrEmpty(res))
					return res;
				return value.GetType().Name;
			}
			return string.Empty;
		}
		protected override object[] GetItems(object editValue) {
			ImageCollectionImages images = editValue as ImageCollectionImages;
			if (images != null) {
				// Casts the inner list to List<ImageInfo> and copies it into an object array for
				// the form.
				return ((List<ImageInfo>)images.InnerImages).ToArray<object>();
			}
			return base.GetItems(editValue);
		}
		public override object SetEditValueToCollectionForm(object editValue) {
			return GetItems(editValue);
		}
		public override object SetEditValueFromCollectionForm(object editValue) {
			// Writes the edited items back into the value saved by EditValue, not into the value
			// the form passes in.
			return base.SetItems(editValueCore, editValue as object[]);
		}
	}
}
