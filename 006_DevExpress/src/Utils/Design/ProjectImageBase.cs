/*
 * Walks a Visual Studio project's items and their code elements depth-first, passing each element
 * to a subclass through an abstract hook. It also models images exposed as static properties of
 * resource classes. ProjectImage finds its parent type through the designer's type discovery
 * service, falls back to type resolution, then reads the static property value by reflection; if
 * either lookup fails it throws InconsistentProjectStateException. ProjectResourceInfo groups
 * images under one resource name, ProjectResourceCollection holds those groups, and both sort by
 * name. UITypeEditorWrapper forwards its overridden editor calls to another UITypeEditor while
 * passing itself as the descriptor context, so services come from the edited instance's site.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Reflection;
using System.ComponentModel;
using System.Windows;
using DevExpress.Design.UI;
using DevExpress.Utils.Svg;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Subclasses implement ProcessCodeElement, and Refresh drives the traversal; the data argument
	/// is passed unchanged to every hook, so a subclass can collect its results in it.
	/// </summary>
	public abstract class ProjectResearcherBase : IDisposable {
		DevExpress.VisualStudioInterop.Base.IProject project;
		public ProjectResearcherBase(DevExpress.VisualStudioInterop.Base.IProject project) {
			this.project = project;
		}
		/// <summary>
		/// Processes all items recursively first, then calls Completed exactly once with the same
		/// data.
		/// </summary>
		public virtual void Refresh(object data) {
			RefreshCore(project.ProjectItems, data);
			Completed(data);
		}
		/// <summary>
		/// Items without an available code model are skipped silently and do not trigger
		/// ProcessProjectItemCompleted.
		/// </summary>
		public virtual void ProcessProjectItem(DevExpress.VisualStudioInterop.Base.IProjectItem item, object data) {
			DevExpress.VisualStudioInterop.Base.IFileCodeModel fileCodeModel = GetFileCodeModel(item);
			if (fileCodeModel == null)
				return;
			ProcessProjectItemCore(fileCodeModel.CodeElements, data);
			ProcessProjectItemCompleted(item, data);
		}
		public abstract void ProcessCodeElement(DevExpress.VisualStudioInterop.Base.ICodeElement element, object data);
		/// <summary>
		/// Any exception thrown while reading FileCodeModel is swallowed and treated as null, so
		/// one unreadable item does not abort the whole traversal.
		/// </summary>
		protected DevExpress.VisualStudioInterop.Base.IFileCodeModel GetFileCodeModel(DevExpress.VisualStudioInterop.Base.IProjectItem item) {
			DevExpress.VisualStudioInterop.Base.IFileCodeModel fileCodeModel = null;
			try {
				fileCodeModel = item.FileCodeModel;
			} catch {
			}
			return fileCodeModel;
		}
		/// <summary>
		/// Traversal is post-order: an item's nested items are processed before the item itself.
		/// AllowTraverse only filters processing of the item, not descent into its children.
		/// </summary>
		protected virtual void RefreshCore(DevExpress.VisualStudioInterop.Base.IProjectItems items, object data) {
			foreach (DevExpress.VisualStudioInterop.Base.IProjectItem item in items) {
				RefreshCore(item.ProjectItems, data);
				if (AllowTraverse(item)) {
					ProcessProjectItem(item, data);
				}
			}
		}
		protected virtual bool AllowTraverse(DevExpress.VisualStudioInterop.Base.IProjectItem item) {
			return true;
		}
		/// <summary>
		/// Also post-order: an element's children reach ProcessCodeElement before the element, so
		/// the deepest elements are handled first.
		/// </summary>
		protected virtual void ProcessProjectItemCore(DevExpress.VisualStudioInterop.Base.ICodeElements elements, object data) {
			foreach (DevExpress.VisualStudioInterop.Base.ICodeElement element in elements) {
				ProcessProjectItemCore(element.Children, data);
				ProcessCodeElement(element, data);
			}
		}
		protected virtual void Completed(object data) {
		}
		protected virtual void ProcessProjectItemCompleted(DevExpress.VisualStudioInterop.Base.IProjectItem item, object data) {
		}
		public virtual void Dispose() {
			Dispose(true);
		}
		/// <summary>
		/// Only drops the project reference; Refresh must not be called after disposal because it
		/// dereferences project.
		/// </summary>
		protected virtual void Dispose(bool disposing) {
			this.project = null;
		}
	}

	/// <summary>
	/// Thrown with an empty message when CreateImage cannot find the parent type or the named
	/// static property.
	/// </summary>
	class InconsistentProjectStateException : Exception {
		public InconsistentProjectStateException() : base(string.Empty) { }
	}
	[ImmutableObject(true)]
	public class ProjectImage {
		string name;
		object image;
		string resourceName;
		string itemTypeFullName;
		/// <summary>
		/// Assigned only inside CreateImage, so it stays null when the constructor received a null
		/// service provider.
		/// </summary>
		Type parentType; 
		/// <summary>
		/// An empty item type name selects the typeof(object) entry of ImageType, so type discovery
		/// considers types of any base.
		/// </summary>
		public ProjectImage(IServiceProvider sp, string codePropertyName, string parentFullName) : this(sp, codePropertyName, parentFullName, string.Empty) { }
		/// <summary>
		/// Maps an item type name to the base type handed to type discovery; a name missing from
		/// this table makes CreateImage throw KeyNotFoundException.
		/// </summary>
		Dictionary<string, Type> ImageType = new Dictionary<string, Type>() {
			[string.Empty] = typeof(object),
			[typeof(System.Drawing.Image).FullName] = typeof(System.Drawing.Image),
			[typeof(SvgImage).FullName] = typeof(SvgImage),
		};
		public ProjectImage(IServiceProvider sp, string codePropertyName, string parentFullName, string itemTypeFullName) {
			name = codePropertyName;
			resourceName = parentFullName;
			this.itemTypeFullName = itemTypeFullName;
			this.image = CreateImage(sp, codePropertyName, parentFullName, itemTypeFullName);
		}
		public string Name { get { return name; } }
		public object Image { get { return image; } }
		public string ResourceName { get { return resourceName; } }
		public Type ParentType { get { return parentType; } }
		/// <summary>
		/// Type full name and property name both compare case-insensitively; when the image info
		/// has no ResourceType, its ResourceName stands in for the type name.
		/// </summary>
		public bool IsMatch(IProjectImageInfo<object> img) {
			return string.Equals(ParentType.FullName, GetResourceTypeName(img), StringComparison.OrdinalIgnoreCase)
				&& string.Equals(Name, img.Name, StringComparison.OrdinalIgnoreCase);
		}
		string GetResourceTypeName(IProjectImageInfo<object> img) {
			if(img.ResourceType == null)
				return img.ResourceName;
			return img.ResourceType.FullName;
		}
		protected virtual object CreateImage(IServiceProvider sp, string codePropertyName, string parentFullName, string itemTypeFullName) {
			if(sp == null)
				return null;
			Type type = null;
			ITypeDiscoveryService discovery_service = (ITypeDiscoveryService)sp.GetService(typeof(ITypeDiscoveryService));
			// Passing true for excludeGlobalTypes leaves out types from the global assembly cache;
			// the name match below is ordinal and case-sensitive.
			ICollection types = discovery_service.GetTypes(ImageType[itemTypeFullName], true);
			foreach(Type typeRes in types) {
				if(string.Equals(typeRes.FullName, parentFullName, StringComparison.Ordinal)) {
					type = typeRes;
					break;
				}
			}
			// Falls back to direct resolution by full name when discovery did not list the type.
			if(type == null) {
				ITypeResolutionService type_service = (ITypeResolutionService)sp.GetService(typeof(ITypeResolutionService));
				type = type_service.GetType(parentFullName);
				if(type == null)
					throw new InconsistentProjectStateException();
			}
			parentType = type;
			// Non-public static properties are tried before public ones, and instance properties
			// are never considered; the null target in GetValue is valid only because the property
			// is static.
			PropertyInfo pi = type.GetProperty(codePropertyName, BindingFlags.Static | BindingFlags.NonPublic);
			if(pi == null) {
				pi = type.GetProperty(codePropertyName, BindingFlags.Static | BindingFlags.Public);
				if(pi == null)
					throw new InconsistentProjectStateException();
			}
			return pi.GetValue(null, null);
		}
		public override string ToString() {
			return Name;
		}
	}

	/// <summary>
	/// Equality and hash code depend only on ResourceName, compared ordinally; the contained images
	/// are ignored.
	/// </summary>
	public class ProjectResourceInfo : Collection<ProjectImage> {
		readonly string resourceName;
		public ProjectResourceInfo(string name) {
			resourceName = name;
		}
		public void Sort() {
			List.Sort(comparerCore);
		}
		static ProjectResourceInfoComparer comparerCore = new ProjectResourceInfoComparer();
		public string ResourceName { get { return resourceName; } }
		/// <summary>
		/// The cast holds because Collection&lt;T&gt; built with its default constructor wraps a
		/// List&lt;T&gt;.
		/// </summary>
		protected List<ProjectImage> List { get { return (List<ProjectImage>)Items; } }
		public override string ToString() {
			return ResourceName;
		}
		public override bool Equals(object obj) {
			ProjectResourceInfo info = obj as ProjectResourceInfo;
			if(info == null)
				return false;
			return string.Equals(info.ResourceName, ResourceName, StringComparison.Ordinal);
		}
		public override int GetHashCode() {
			return ResourceName.GetHashCode();
		}
	}
	class ProjectResourceInfoComparer : IComparer<ProjectImage> {
		#region IComparer<ProjectImage> Members
		/// <summary>
		/// Uses culture-sensitive string.Compare, where a null name sorts before any other.
		/// </summary>
		public int Compare(ProjectImage x, ProjectImage y) {
			return string.Compare(x.Name, y.Name);
		}
		#endregion
	}
	/// <summary>
	/// Sort orders groups by ResourceName using culture-sensitive comparison through the same List
	/// cast as ProjectResourceInfo.
	/// </summary>
	public class ProjectResourceCollection : Collection<ProjectResourceInfo> {
		public void Sort() {
			List.Sort(comparerCore);
		}
		static ProjectResourceCollectionComparer comparerCore = new ProjectResourceCollectionComparer();
		protected List<ProjectResourceInfo> List { get { return (List<ProjectResourceInfo>)Items; } }
	}
	class ProjectResourceCollectionComparer : IComparer<ProjectResourceInfo> {
		public int Compare(ProjectResourceInfo x, ProjectResourceInfo y) {
			return string.Compare(x.ResourceName, y.ResourceName);
		}
	}

	/// <summary>
	/// Delegates editing and painting to source, replacing whatever context the caller supplies
	/// with this object so Instance and PropertyDescriptor come from the constructor arguments.
	/// </summary>
	class UITypeEditorWrapper : UITypeEditor, ITypeDescriptorContext, IServiceProvider  {
		PropertyDescriptor descriptor;
		UITypeEditor source;
		object instance;
		public UITypeEditorWrapper(object instance, PropertyDescriptor descriptor, UITypeEditor source) {
			this.instance = instance;
			this.descriptor = descriptor;
			this.source = source;
		}
		#region ITypeDescriptorContext Members
		IContainer ITypeDescriptorContext.Container {
			get {
				if(GetSite() != null)
					return GetSite().Container;
				return null;
			}
		}
		ISite GetSite() {
			return SmartTagHelper.GetSite(instance);
		}
		object ITypeDescriptorContext.Instance {
			get { return instance; }
		}
		void ITypeDescriptorContext.OnComponentChanged() {
		}
		/// <summary>
		/// Returning false tells callers the component cannot be changed, and OnComponentChanged
		/// does nothing, so no change notifications are raised through this context.
		/// </summary>
		bool ITypeDescriptorContext.OnComponentChanging() {
			return false;
		}
		PropertyDescriptor ITypeDescriptorContext.PropertyDescriptor {
			get { return descriptor; }
		}
		#endregion
		#region IServiceProvider Members
		/// <summary>
		/// Services are resolved through the instance's site; without a site every request yields
		/// null.
		/// </summary>
		object IServiceProvider.GetService(Type serviceType) {
			if(GetSite() == null)
				return null;
			return GetSite().GetService(serviceType);
		}
		#endregion
		/// <summary>
		/// The incoming context is ignored and this wrapper is always returned.
		/// </summary>
		ITypeDescriptorContext GetContext(ITypeDescriptorContext source) { return this; } 
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			return source.EditValue(GetContext(context), provider, value);
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return source.GetEditStyle(GetContext(context));
		}
		public override bool IsDropDownResizable { get { return source.IsDropDownResizable; } }
		public override bool GetPaintValueSupported(ITypeDescriptorContext context) {
			return source.GetPaintValueSupported(GetContext(context));
		}
		public override void PaintValue(PaintValueEventArgs e) {
			// Rebuilds the event args because their Context is read-only; value, graphics and
			// bounds carry over unchanged.
			e = new PaintValueEventArgs(GetContext(e.Context), e.Value, e.Graphics, e.Bounds);
			source.PaintValue(e);
		}
	}
}
