/*
 * Global map from a UITypeEditor type to a panel line type; CreateEditorLine reads it and builds
 * that line through a (panel, item, list) constructor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing.Design;
namespace DevExpress.Utils.Design {
	public static class DxUITypeEditorRegistrator {
		static Dictionary<Type, Type> editors;
		public static Dictionary<Type, Type> Editors {
			get {
				if(editors == null) {
					editors = new Dictionary<Type, Type>();
				}
				return editors;
			}
		}
		/// <summary>
		/// Adding a type again replaces its mapping, so the last registration wins.
		/// </summary>
		public static void Add(Type uiType, Type smartTagType) {
			if(!Editors.ContainsKey(uiType)) {
				Editors.Add(uiType, smartTagType);
			}
			else {
				Editors[uiType] = smartTagType;
			}
		}
	}
}
