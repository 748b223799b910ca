/*
 * Opens the expression editor for calculated columns. When the edited instance is a
 * CalculatedColumn, it builds a dedicated form whose editor logic receives that column; for any
 * other instance it defers to the base editor.
 */
using DevExpress.XtraEditors.Design;
using System.ComponentModel.Design;
using DevExpress.Data;
using DevExpress.Data.ExpressionEditor;

namespace DevExpress.Utils.Design {
    public class CalculatedColumnExpressionEditor : ExpressionEditorBase {
        protected override ExpressionEditorForm CreateForm(object instance, IDesignerHost designerHost, object value) {
            if (instance is CalculatedColumn)
                return new CalculatedColumnExpressionEditorForm(instance, designerHost);
            return base.CreateForm(instance, designerHost, value);
        }
    }
    public class CalculatedColumnExpressionEditorForm : ExpressionEditorFormEx {
        public CalculatedColumnExpressionEditorForm(object contextInstance, IDesignerHost designerHost)
            : base(contextInstance, designerHost) {
        }
        protected override ExpressionEditorLogic CreateExpressionEditorLogic() {
            // ContextInstance is cast with 'as', so the logic gets null whenever the form's
            // context is not a CalculatedColumn.
            return new CalculatedColumnExpressionEditorLogic(this, ContextInstance as CalculatedColumn);
        }
    }
}
