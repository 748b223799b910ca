/*
 * Serializes a settings object that is a read-only dictionary of names to values. It takes the
 * statements from the base serializer and appends one Set(name, value) call per entry, made on the
 * settings object's expression. For MaskSettings that report they can, the mask properties are
 * loaded before the entries are enumerated.
 */
using DevExpress.Data.Mask;
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using DevExpress.XtraEditors.Mask;
using DevExpress.XtraEditors.Repository;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Drawing.Design;
using DevExpress.Data.Internal;
using System.Windows.Forms.Design;
using DevExpress.Utils.MVVM.Design;
using DevExpress.XtraEditors.Mask.Design;
using DevExpress.XtraEditors.Design;
namespace DevExpress.XtraEditors.Design {
    public class MaskSettingsCodeDomSerializer : CodeDomSerializer {
        public override object Serialize(IDesignerSerializationManager manager, object value) {
            CodeStatementCollection result = base.Serialize(manager, value) as CodeStatementCollection;
            IReadOnlyDictionary<string, object> settings = value as IReadOnlyDictionary<string, object>;
            // If the base result is not a statement collection, or the value is not such a
            // dictionary, the base result is returned as it is, which may be null.
            if(result != null && settings != null) {
                MaskSettings maskSettings = settings as MaskSettings;
                if(maskSettings != null && maskSettings.CanLoadMaskProperties()) {
                    maskSettings.LoadMaskProperties();
                }
                foreach(KeyValuePair<string, object> kv in settings) {
                    CodeExpression expression = GetExpression(manager, value);
                    CodeMethodInvokeExpression setMethodInvokeExpression = CreateSetExpression(manager, expression, kv.Key, settings[kv.Key]);
                    result.Add(setMethodInvokeExpression);
                }
            }
            return result;
        }
        CodeMethodInvokeExpression CreateSetExpression(IDesignerSerializationManager manager, CodeExpression targetExpression, string name, object value) {
            CodeMethodInvokeExpression setMethodInvokeExpression = new CodeMethodInvokeExpression();
            // Builds target.Set(name, value), with both arguments turned into CodeDOM expressions
            // by SerializeToExpression. For example, an entry "Mask" with the value "d" produces a
            // Set call with those two serialized values.
            setMethodInvokeExpression.Method = new CodeMethodReferenceExpression(targetExpression, "Set");
            setMethodInvokeExpression.Parameters.Add(SerializeToExpression(manager, name));
            setMethodInvokeExpression.Parameters.Add(SerializeToExpression(manager, value));
            return setMethodInvokeExpression;
        }
    }
}
