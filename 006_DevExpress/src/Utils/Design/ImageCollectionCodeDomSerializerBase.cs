/*
 * Writes designer code for an image collection and reads it back. Serialize first runs the
 * serializer registered for the base type of SvgImageCollection, which produces the ordinary
 * statements. When that result is a statement list and the value is an image collection with a
 * known target expression, it appends a comment header and then one Add call for each image info.
 * Each info is routed by kind: project resource, manifest resource of another assembly, gallery
 * URI, or plain image written to resources. Deserialize simply hands the code to the serializer
 * registered for Component.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Resources.Tools;
using DevExpress.Utils;
using DevExpress.VisualStudioInterop.Base;
namespace DevExpress.Utils.Design {
	public class ImageCollectionCodeDomSerializerBase : CodeDomSerializer {
		public override object Deserialize(IDesignerSerializationManager manager, object codeObject) {
			if(manager == null || codeObject == null)
				throw new ArgumentNullException();
			// The generic Component serializer does all the reading; when none is registered the
			// result is null.
			CodeDomSerializer serializer = (CodeDomSerializer)manager.GetSerializer(typeof(Component), typeof(CodeDomSerializer));
			if(serializer == null)
				return null;
			return serializer.Deserialize(manager, codeObject);
		}
		public override object Serialize(IDesignerSerializationManager manager, object value) {
			object result = ((CodeDomSerializer)manager.GetSerializer(typeof(SvgImageCollection).BaseType, typeof(CodeDomSerializer))).Serialize(manager, value);
			IImageCollection<object, IImageInfo<object>> collection = value as IImageCollection<object, IImageInfo<object>>;
			if(collection == null)
				return result;
			// Only a statement collection can be extended, so any other kind of result is returned
			// untouched.
			if(!(result is CodeStatementCollection))
				return result;
			CodeDomProvider provider = null;
			ISite site = ((System.ComponentModel.IComponent)collection).Site;
			// Without a site the provider stays null, and project resource names are then written
			// exactly as stored.
			if(site != null)
				provider = VisualStudioInterop.GetService<IDTE>(site).Tools.GetCodeDomProvider(site);
			// This is the expression already assigned to the collection (its field reference);
			// without it the Add calls would have no target.
			CodeExpression targetObject = GetExpression(manager, value);
			if(targetObject == null)
				return result;
			CodeStatementCollection statements = (CodeStatementCollection)result;
			AddCommmentHeaderStatementsIfNecessary(manager, collection, statements);
			foreach(IImageInfo<object> item in collection.ImageInfos) {
				// The first interface that matches decides the statement form, and any info
				// matching none of them is written as a resource-backed image.
				if(item is IProjectImageInfo<object>)
					AddProjectImageStatement(targetObject, item as IProjectImageInfo<object>, statements, provider);
				else if(item is IProjectReferenceImageInfo<object>)
					AddProjectReferenceImageStatement(targetObject, item as IProjectReferenceImageInfo<object>, statements);
				else if(item is IDXGalleryImageInfo<object>)
					AddGalleryImageStatement(targetObject, item as IDXGalleryImageInfo<object>, statements);
				else
					AddImageStatement(targetObject, manager, collection, item, statements);
			}
			return result;
		}
		/// <summary>
		/// Emits an empty comment, the component name and another empty comment. This happens only
		/// for non-empty collections, and only when no comment whose text equals that name is
		/// already present, so serializing twice does not stack headers.
		/// </summary>
		protected void AddCommmentHeaderStatementsIfNecessary(IDesignerSerializationManager manager, IImageCollection<object, IImageInfo<object>> collection, CodeStatementCollection statements) {
			if(collection.Count == 0)
				return;
			string collectionName = manager.GetName(collection);
			foreach(Object statement in statements) {
				if(statement is CodeCommentStatement && (statement as CodeCommentStatement).Comment.Text == collectionName)
					return;
			}
			statements.Add(new CodeCommentStatement(string.Empty));
			statements.Add(new CodeCommentStatement(manager.GetName(collection)));
			statements.Add(new CodeCommentStatement(string.Empty));
		}
		protected void AddImageStatement(CodeExpression targetObject, IDesignerSerializationManager manager, IImageCollection<object, IImageInfo<object>> collection, IImageInfo<object> imageInfo, CodeStatementCollection statements) {
			if(imageInfo.Name == null || imageInfo.Bitmap == null)
				return;
			// The pushed ExpressionContext describes target.<Name> with the image's type and the
			// collection as owner while SerializeToResourceExpression runs. It is popped right
			// after so the shared context stack returns to its previous depth.
			ExpressionContext context = new ExpressionContext(new CodePropertyReferenceExpression(targetObject, imageInfo.Name), imageInfo.Image.GetType(), collection);
			manager.Context.Push(context);
			CodeExpression resourceExpression = this.SerializeToResourceExpression(manager, imageInfo.Image);
			// Produces target.Add("name", <resource expression>).
			CodeMethodInvokeExpression method = new CodeMethodInvokeExpression(targetObject, "Add", new CodePrimitiveExpression(imageInfo.Name), resourceExpression);
			statements.Add(method);
			manager.Context.Pop();
		}
		protected void AddGalleryImageStatement(CodeExpression targetObject, IDXGalleryImageInfo<object> imageInfo, CodeStatementCollection statements) {
			// Gallery items become target.Add(name, uri) and are dropped when the URI is null or
			// empty.
			if(string.IsNullOrEmpty(imageInfo.Uri)) return;
			CodeMethodInvokeExpression method = new CodeMethodInvokeExpression(targetObject, "Add",
				new CodePrimitiveExpression(imageInfo.Name), new CodePrimitiveExpression(imageInfo.Uri));
			statements.Add(method);
		}
		protected void AddProjectImageStatement(CodeExpression targetObject, IProjectImageInfo<object> imageInfo, CodeStatementCollection statements, CodeDomProvider provider) {
			if(imageInfo.ResourceType == null || string.IsNullOrEmpty(imageInfo.ResourceName)) return;
			// VerifyResourceName adjusts the name to a valid identifier for the provider's
			// language. The adjusted name is stored back on the item, so the item itself changes.
			if(provider != null)
				imageInfo.ResourceName = StronglyTypedResourceBuilder.VerifyResourceName(imageInfo.ResourceName, provider);
			// Produces target.Add(name, resourceName, typeof(ResourceType)) using the type's full
			// name.
			CodeMethodInvokeExpression method = new CodeMethodInvokeExpression(targetObject, "Add",
				new CodePrimitiveExpression(imageInfo.Name), new CodePrimitiveExpression(imageInfo.ResourceName),
				new CodeTypeOfExpression(imageInfo.ResourceType.FullName));
			statements.Add(method);
		}
		protected void AddProjectReferenceImageStatement(CodeExpression targetObject, IProjectReferenceImageInfo<object> imageInfo, CodeStatementCollection statements) {
			// Both the assembly name and the manifest resource name are needed for
			// target.Add(name, manifestResourceName, assemblyName); missing either skips the item.
			if(string.IsNullOrEmpty(imageInfo.AssemblyName) || string.IsNullOrEmpty(imageInfo.ManifestResourceName))
				return;
			CodeMethodInvokeExpression method = new CodeMethodInvokeExpression(targetObject, "Add", new CodePrimitiveExpression(imageInfo.Name), new CodePrimitiveExpression(imageInfo.ManifestResourceName), new CodePrimitiveExpression(imageInfo.AssemblyName));
			statements.Add(method);
		}
	}
}
