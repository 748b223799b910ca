/*
 * Pairs an XML element from a configuration document with a string value; both are fixed at
 * construction and exposed only through read-only properties.
 */
using System.Xml.Linq;

namespace DevExpress.Utils.Design {
    sealed class AppConfigSetting {
        readonly XElement element;
        readonly string value;
        #region .ctors
        public AppConfigSetting(XElement element, string value) {
            this.element = element;
            this.value = value;
        }
        #endregion

        public XElement Element {
            get { return element; }
        }
        public string Value {
            get { return value; }
        }
    }
}
