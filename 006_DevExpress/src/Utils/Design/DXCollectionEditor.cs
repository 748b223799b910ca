/*
 * Concrete collection editor that only passes the item type to its base.
 */
using System;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using DevExpress.Utils.Native;

namespace DevExpress.Utils.Design {
	public class DXCollectionEditor : DXCollectionEditorBase {
		public DXCollectionEditor(Type type) : base(type) { }
	}
}
