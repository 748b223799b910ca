/*
 * Loads XML files into an XDocument and serialises an XDocument back to a string.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Linq;

using DevExpress.Utils;

namespace DevExpress.Utils.Design {
	internal static class XDocumentHelper {
		public static XDocument Load(String path) {
			XDocument result = null;
			try {
				result = SafeXml.CreateXDocument(SafeXml.CreateReader(path));
			} catch(Exception e) {
				// Any load failure is rethrown as XmlException, with the original as the inner
				// exception.
				throw new XmlException("Can't load xml", e);
			}
			return result;
		}
		public static String ReadXml(XDocument xDocument) {
			using(var stream = new MemoryStream())
			using(var reader = new StreamReader(stream)) {
				xDocument.Save(stream);
				// Rewinds after saving so the reader starts from the first byte.
				stream.Seek(0, SeekOrigin.Begin);
				return reader.ReadToEnd();
			}
		}
	}
}
