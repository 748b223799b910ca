/*
 * Null-tolerant XML lookup and get-or-create helpers for XElement and XDocument. Lookups by
 * element name qualify the name with the document root's default namespace, so callers pass local
 * names; attribute names stay unqualified. The Ensure methods look for an existing element first
 * and create and insert one only when it is missing, so repeated calls return the same element.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace DevExpress.Utils.Design {
	internal static class XElementExtensions {
		public static XElement GetElement(this XElement @this, String xName) {
			if (@this == null) return null;
			// Only direct children are searched, and the first match is returned.
			return @this.Element(@this.GetRootNamespace() + xName);
		}
		public static XElement GetElementWithAttribute(this XElement @this, String xElementName, String xAttributeName, String xAttributeValue) {
			if (@this == null) return null;
			foreach (XElement element in @this.GetElements(xElementName)) {
				// The attribute value compares ignoring case; the first child with a match wins.
				if (element.ContainsAttribute(xAttributeName, xAttributeValue))
					return element;
			}
			return null;
		}
		public static XElement GetElement(this XElement @this, Func<XElement, Boolean> predicate) {
			if (@this == null) return null;
			return @this.Elements().FirstOrDefault(predicate);
		}
		public static String GetValue(this XElement @this) {
			if (@this == null) return null;
			return @this.Value;
		}
		public static IEnumerable<XElement> GetElements(this XElement @this, String xName) {
			// Returns null, not an empty sequence, for a null element, so callers must check
			// before iterating.
			if (@this == null) return null;
			return @this.Elements(@this.GetRootNamespace() + xName);
		}
		public static Boolean ContainsAttribute(this XElement @this, String xName, String value) {
			if (@this == null) return false;
			XAttribute attr = @this.GetAttribute(xName);
			return attr != null && String.Equals(attr.Value, value, StringComparison.OrdinalIgnoreCase);
		}
		public static XAttribute GetAttribute(this XElement @this, String xName) {
			if (@this == null) return null;
			return @this.Attribute(xName);
		}
		public static String GetAttributeValue(this XElement @this, String xName) {
			// A null element gives null here as well, by way of GetAttribute.
			XAttribute attr = @this.GetAttribute(xName);
			if (attr == null)
				return null;
			return attr.Value;
		}
		public static XNamespace GetRootNamespace(this XElement @this) {
			if (@this == null) return null;
			// @this must be attached to a document; the namespace is the root's default, whatever
			// the element's own namespace is.
			return @this.Document.Root.GetDefaultNamespace();
		}
		public static XElement EnsureRootElement(this XDocument @this, String xName, Func<String, XElement> factory = null) {
			XElement element = @this.Root;
			// A root is added only when the document has none; an existing root is returned
			// unchanged whatever its name.
			if (element == null) {
				if (factory != null)
					element = factory(xName);
				else element = new XElement(xName);
				@this.Add(element);
			}
			return element;
		}
		public static XElement EnsureElement(this XElement @this, String xName, Func<String, XElement> factory = null) {
			return EnsureElementCore(@this, xName, @this.Add, factory);
		}
		public static XElement EnsureElementFirst(this XElement @this, String xName, Func<String, XElement> factory = null) {
			return EnsureElementCore(@this, xName, @this.AddFirst, factory);
		}
		public static XElement EnsureElementAfter(this XElement @this, String xName, XElement leadingElement, Func<String, XElement> factory = null) {
			// The new element becomes the next sibling of leadingElement, while the lookup still
			// searches the children of @this.
			return EnsureElementCore(@this, xName, x => leadingElement.AddAfterSelf(x), factory);
		}
		public static XElement EnsureElementWithAttribute(this XElement @this, String xElementName, String xAttributeName, String xAttributeValue, Func<String, XElement> factory) {
			XElement element = @this.GetElementWithAttribute(xElementName, xAttributeName, xAttributeValue);
			if (element == null) {
				// A later call finds this element only if the factory gives it the matching
				// attribute and a name in the root's namespace.
				element = factory(xElementName);
				@this.Add(element);
			}
			return element;
		}
		public static XDocument EnsureDefaultDeclation(this XDocument @this) {
			// An existing declaration is kept; the document is returned for chaining.
			if (@this.Declaration == null)
				@this.Declaration = new XDeclaration("1.0", "utf-8", "yes");
			return @this;
		}

		static XElement EnsureElementCore(XElement @this, String xName, Action<Object> addAction, Func<String, XElement> factory = null) {
			XElement element = @this.GetElement(xName);
			if (element == null) {
				// Without a factory, the new name has no namespace, while the lookup above used
				// the root's default namespace.
				if (factory != null)
					element = factory(xName);
				else element = new XElement(xName);
				// addAction decides placement: appended, made the first child, or placed after a
				// given sibling.
				addAction(element);
			}
			return element;
		}
	}
}
