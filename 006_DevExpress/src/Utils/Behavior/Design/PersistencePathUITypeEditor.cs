/*
 * Offers the file-name browse button for a persistence path only when the grid instance is a
 * BehaviorWrapper with persistence properties that are not stored in the registry.
 */
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.ComponentModel;
using DevExpress.Utils.Behaviors;
using DevExpress.Utils.Behaviors.Common;

namespace DevExpress.Utils.Behavior.Design {
	public class PersistencePathUITypeEditor : FileNameEditor {
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			if(context == null)
				return UITypeEditorEditStyle.None;
			BehaviorWrapper wrapper = context.Instance as BehaviorWrapper;
			if(wrapper == null)
				return UITypeEditorEditStyle.None;
			PersistenceBehaviorProperties properties = wrapper.Properties as PersistenceBehaviorProperties;
			// A registry-based storage has no file path, so the browse button is hidden.
			if(properties == null || properties.Storage == Storage.Registry)
				return UITypeEditorEditStyle.None;
			return base.GetEditStyle(context);
		}
	}
}
