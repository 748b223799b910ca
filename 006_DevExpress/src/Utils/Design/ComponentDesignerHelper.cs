/*
 * Provides design-time helpers for components in a Visual Studio-style designer. These cover a
 * lazily created default image editor, detection of properties edited across several selected
 * objects, lookup of a menu manager among a container's components, and generation of unique
 * component names. DXControlCodeDomSerializer hands serialization to the serializer the manager
 * registers for Control and deserialization to the one for Component.
 * DXCollectionCodeDomSerializer emits statements that fill a collection through a target
 * expression. For inherited properties it emits only the items not in the original value, and it
 * may prepend a Clear call when the manager or context asks for it.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Linq;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
namespace DevExpress.Utils.Design {
	public static class DesignTimeOptions {
		/// <summary>
		/// Created on the first read of DefaultImageEditor and reused on every later read.
		/// </summary>
		static System.Drawing.Design.UITypeEditor defaultImageEditorCore;
		public static System.Drawing.Design.UITypeEditor DefaultImageEditor {
			get {
				if(defaultImageEditorCore == null) {
					defaultImageEditorCore = CreateDefaultImageEditor();
				}
				return defaultImageEditorCore;
			}
		}
		static System.Drawing.Design.UITypeEditor CreateDefaultImageEditor() {
			return new DXImageEditor();
		}
	}
	public class DesignTimeMultiselectHelper {
		/// <summary>
		/// True only when no single value is passed, the descriptor's runtime type name is
		/// "MergePropertyDescriptor", and the instance is an object array; all other combinations
		/// give false.
		/// </summary>
		public static bool IsMultiselect(object value, ITypeDescriptorContext context) {
			return value == null && context != null && context.PropertyDescriptor != null && context.PropertyDescriptor.GetType().Name == "MergePropertyDescriptor" &&
				context.Instance is object[];
		}
		/// <summary>
		/// Expects a non-null context and descriptor, as after IsMultiselect returned true; reads
		/// the descriptor's "descriptors" field by reflection and yields null when that value is
		/// not a PropertyDescriptor array.
		/// </summary>
		public static PropertyDescriptor[] GetPropertyDescriptors(ITypeDescriptorContext context) {
			System.Reflection.FieldInfo field = DevExpress.Utils.Helpers.NativeField.Ensure(context.PropertyDescriptor.GetType(), "descriptors");
			return field.GetValue(context.PropertyDescriptor) as PropertyDescriptor[];
		}
	}
	public class ControlDesignerHelper {
		public static DevExpress.Utils.Menu.IDXMenuManager GetBarManager(IContainer container) {
			return GetTypeFromContainer(container, typeof(DevExpress.Utils.Menu.IDXMenuManager)) as DevExpress.Utils.Menu.IDXMenuManager;
		}
		/// <summary>
		/// Scans the container's components in order and returns the first instance of the type; a
		/// null container or type, or no match, yields null.
		/// </summary>
		protected static object GetTypeFromContainer(IContainer container, Type type) {
			if(container == null || type == null) {
				return null;
			}
			foreach(object obj in container.Components) {
				if(type.IsInstanceOfType(obj)) {
					return obj;
				}
			}
			return null;
		}
	}
	public static class ComponentDesignerHelper {
		/// <summary>
		/// Example: name "main" and type Button give "mainButton"; a generic type name such as
		/// "List`1" contributes "List_1", and a leading digit gets an underscore prefix. The name
		/// must be non-empty because its first character is read.
		/// </summary>
		public static string GetComponentBaseName(string name, Type type) {
			string baseName = char.ToLowerInvariant(name[0]) + name.Substring(1) + type.Name;
			baseName = baseName.Replace("`", "_").Replace("-", "_").Replace(" ", string.Empty);
			if(char.IsDigit(baseName, 0)) {
				baseName = "_" + baseName;
			}
			return baseName;
		}
		/// <summary>
		/// Compares lower-cased names and appends 1, 2, ... to the base, not to the previous try:
		/// with "mainbutton" and "MainButton1" taken, "mainButton" becomes "mainButton2".
		/// </summary>
		public static string GetUniqueComponentName(string baseName, IContainer container) {
			var componentNames = GetComponentNames(container);
			var result = baseName;
			int i = 0;
			while(componentNames.Contains(result.ToLowerInvariant())) {
				result = baseName + (++i).ToString();
			}
			return result;
		}
		/// <summary>
		/// Each component must have a site with a non-null name, since Site.Name is read directly.
		/// </summary>
		static HashSet<string> GetComponentNames(IContainer container) {
			var hashSet = new HashSet<string>();
			if(container != null) {
				foreach(IComponent component in container.Components) {
					hashSet.Add(component.Site.Name.ToLowerInvariant());
				}
			}
			return hashSet;
		}
	}
	public class DXControlCodeDomSerializer : CodeDomSerializer {
		public override object Serialize(IDesignerSerializationManager manager, object value) {
			CodeDomSerializer baseClassSerializer =
							(CodeDomSerializer)manager.GetSerializer(typeof(System.Windows.Forms.Control), typeof(CodeDomSerializer));
			if(baseClassSerializer == null)
				return null;
			return baseClassSerializer.Serialize(manager, value);
		}
		/// <summary>
		/// Both arguments are required; a missing registered serializer gives null instead of an
		/// exception.
		/// </summary>
		public override object Deserialize(IDesignerSerializationManager manager, object codeObject) {
			if(manager == null || codeObject == null) {
				throw new ArgumentNullException(manager == null ? "manager" : "codeObject");
			}
			CodeDomSerializer serializer = (CodeDomSerializer)manager.GetSerializer(typeof(Component), typeof(CodeDomSerializer));
			if(serializer == null) return null;
			return serializer.Deserialize(manager, codeObject);
		}
	}
	public class DXCollectionCodeDomSerializer : CollectionCodeDomSerializer {
		public override object Serialize(IDesignerSerializationManager manager, object value) {
			if(manager == null) {
				throw new ArgumentNullException("manager");
			}
			if(value == null) {
				throw new ArgumentNullException("value");
			}
			object result = null;
			CodeExpression targetObject;
			ExpressionContext context = manager.Context[typeof(ExpressionContext)] as ExpressionContext;
			PropertyDescriptor property = manager.Context[typeof(PropertyDescriptor)] as PropertyDescriptor;
			// The context expression is reused only when it describes this very collection and the
			// current property's type matches; otherwise context and property are dropped.
			if(((context != null) && (context.PresetValue == value)) && ((property != null) && (property.PropertyType == context.ExpressionType))) {
				targetObject = context.Expression;
			}
			else {
				// With these cleared, the type comes from the collection itself and the
				// inherited-delta step below is skipped.
				targetObject = null;
				context = null;
				property = null;
			}
			ICollection onlyCollection = value as ICollection;
			if(onlyCollection == null) {
				return result;
			}
			ICollection onlyThese = onlyCollection;
			Type type = context != null ? context.ExpressionType : onlyCollection.GetType();
			bool isArray = typeof(System.Array).IsAssignableFrom(type);
			// Non-array collections without a target get a creation expression; when that alone
			// fully describes the collection it is returned as is.
			if((targetObject == null) && !isArray) {
				bool isComplete;
				targetObject = SerializeCreationExpression(manager, onlyCollection, out isComplete);
				if(isComplete) {
					return targetObject;
				}
			}
			if((targetObject == null) && !isArray) {
				return result;
			}
			// For inherited properties only items absent from the original value are serialized,
			// so inherited items are not added twice.
			if(IsInheritedDescriptor(property) && !isArray) {
				onlyThese = GetCollectionDelta(GetOriginalValue(property) as ICollection, onlyCollection);
			}
			result = SerializeCollection(manager, targetObject, type, onlyCollection, onlyThese);
			if((targetObject == null) || !ShouldClearCollection(manager, onlyCollection)) {
				return result;
			}
			CodeStatementCollection statements = result as CodeStatementCollection;
			// A non-empty collection that produced no statements returns null, so a lone Clear is
			// not emitted that would leave it empty.
			if(onlyCollection.Count > 0) {
				if(result == null || (statements != null && statements.Count == 0)) {
					return null;
				}
			}
			// A single statement result is wrapped in a collection so Clear can be prepended.
			if(statements == null) {
				statements = new CodeStatementCollection();
				CodeStatement item = result as CodeStatement;
				if(item != null) {
					statements.Add(item);
				}
				result = statements;
			}
			if(statements != null) {
				CodeMethodInvokeExpression clearMethod = new CodeMethodInvokeExpression(targetObject, "Clear", new CodeExpression[0]);
				CodeExpressionStatement clearStatement = new CodeExpressionStatement(clearMethod);
				// Index 0 makes Clear run before the Add statements.
				statements.Insert(0, clearStatement);
			}
			return result;
		}
		public bool IsInheritedDescriptor(PropertyDescriptor descriptor) {
			// The framework descriptor is matched by type name because it is not referenced by
			// type here.
			return descriptor != null && (descriptor is DXInheritedPropertyDescriptor || descriptor.GetType().Name == "InheritedPropertyDescriptor");
		}
		public object GetOriginalValue(PropertyDescriptor descriptor) {
			DXInheritedPropertyDescriptor dxDescriptor = descriptor as DXInheritedPropertyDescriptor;
			if(dxDescriptor != null) {
				return dxDescriptor.OriginalValue;
			}
			// Falls back to a non-public instance OriginalValue property; descriptors without one
			// yield null.
			System.Reflection.PropertyInfo originalValueProperty = descriptor.GetType().GetProperty("OriginalValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
			if(originalValueProperty == null) {
				return null;
			}
			return originalValueProperty.GetValue(descriptor, null);
		}
		public ICollection GetCollectionDelta(ICollection original, ICollection modified) {
			ICollection result = GetCollectionDeltaCore(original, modified);
			if(result == null) return result;
			ArrayList list = new ArrayList();
			foreach(var item in result) {
				var component = item as System.ComponentModel.IComponent;
				// Components without a site are dropped from the delta; non-component items are
				// always kept.
				if(component == null || component.Site != null)
					list.Add(item);
			}
			return list;
		}
		/// <summary>
		/// Subtracts original from modified as a multiset, keeping modified order. Null or empty
		/// original, or no shared item, returns the modified instance itself.
		/// </summary>
		public ICollection GetCollectionDeltaCore(ICollection original, ICollection modified) {
			if(original != null && modified != null && original.Count != 0) {
				IEnumerator enumerator = modified.GetEnumerator();
				if(enumerator != null) {
					// Counts how often each original item occurs, so duplicates cancel one for
					// one.
					IDictionary dictionary = new System.Collections.Specialized.HybridDictionary();
					foreach(object item in original) {
						if(dictionary.Contains(item)) {
							int count = (int)dictionary[item];
							dictionary[item] = ++count;
						}
						else {
							dictionary.Add(item, 1);
						}
					}
					ArrayList list = null;
					for(int i = 0; (i < modified.Count) && enumerator.MoveNext(); i++) {
						object current = enumerator.Current;
						if(dictionary.Contains(current)) {
							// The list is built only at the first match: the enumerator is reset,
							// the i earlier (all unmatched) items are copied, and one more
							// MoveNext returns to the current item. Example: original [A],
							// modified [B,A,C] gives [B,C].
							if(list == null) {
								list = new ArrayList();
								enumerator.Reset();
								for(int j = 0; (j < i) && enumerator.MoveNext(); j++) {
									list.Add(enumerator.Current);
								}
								enumerator.MoveNext();
							}
							// Each original occurrence cancels one modified occurrence: original
							// [A,A], modified [A,A,A] leaves [A].
							int count = (int)dictionary[current];
							if(--count == 0) {
								dictionary.Remove(current);
							}
							else {
								dictionary[current] = count;
							}
						}
						else if(list != null) {
							list.Add(current);
						}
					}
					if(list != null) {
						return list;
					}
				}
			}
			return modified;
		}
		/// <summary>
		/// Clearing is requested by a true bool "ClearCollections" manager property or by a
		/// SerializeAbsoluteContext that covers the current property. It then also needs a public
		/// parameterless instance Clear method that MethodSupportsSerialization accepts.
		/// </summary>
		bool ShouldClearCollection(IDesignerSerializationManager manager, ICollection collection) {
			bool clear = false;
			PropertyDescriptor property = manager.Properties["ClearCollections"];
			if((property != null) && (property.PropertyType == typeof(bool)) && (bool)property.GetValue(manager)) {
				clear = true;
			}
			if(!clear) {
				SerializeAbsoluteContext context = (SerializeAbsoluteContext)manager.Context[typeof(SerializeAbsoluteContext)];
				PropertyDescriptor currentProperty = manager.Context[typeof(PropertyDescriptor)] as PropertyDescriptor;
				if(context != null && context.ShouldSerialize(currentProperty)) {
					clear = true;
				}
			}
			if(!clear) {
				return clear;
			}
			System.Reflection.MethodInfo method = TypeDescriptor.GetReflectionType(collection).GetMethod("Clear", System.Reflection.BindingFlags.Instance |
					System.Reflection.BindingFlags.Public, null, new System.Type[0], null);
			if((method != null) && MethodSupportsSerialization(method)) {
				return clear;
			}
			return false;
		}
	}
}
