/*
 * Gives the designer two property editors: a modal dialog for expression strings and a drop-down
 * for TimeSpan values. ExpressionEditorBase asks the host for its editor service, builds the
 * dialog through CreateForm and loads the current value into it. Only OK returns the typed text.
 * ExpressionEditorFormEx adds a field list on load, but only when CreateExpressionEditorLogic
 * returns logic. TimeSpanUITypeEditor shows one box per unit and reads them back once the
 * drop-down closes.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Data.ExpressionEditor;

namespace DevExpress.XtraEditors.Design {
	/// <summary>
	/// Edits an expression (a string property) in the expression editor dialog.
	/// </summary>
	public class ExpressionEditorBase : UITypeEditor {
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.Modal;
		}
		/// <summary>
		/// The dialog starts with the current expression; OK gives the one typed, Cancel keeps the
		/// value.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			IWindowsFormsEditorService service = provider?.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			// Without the editor service no dialog can be shown, so the property keeps its value.
			if(service == null) return value;
			IDesignerHost host = provider.GetService(typeof(IDesignerHost)) as IDesignerHost;
			using(ExpressionEditorForm form = CreateForm(context?.Instance, host, value)) {
				// A non-string value is shown as its string form, and a null one as an empty box.
				form.Expression = value as string ?? Convert.ToString(value);
				if(service.ShowDialog(form) == DialogResult.OK)
					return form.Expression;
			}
			// Cancel or closing the dialog returns the value unchanged, so the property is not
			// set.
			return value;
		}
		/// <summary>
		/// The base form ignores the context instance and host; an override can pass them on, as
		/// ExpressionEditorFormEx takes them.
		/// </summary>
		protected virtual ExpressionEditorForm CreateForm(object instance, IDesignerHost designerHost, object value) {
			return new ExpressionEditorForm();
		}
	}
	/// <summary>
	/// The expression editor dialog: the expression in a text box over OK and Cancel.
	/// </summary>
	public class ExpressionEditorForm : XtraForm {
		readonly TextBox expressionBox;
		protected readonly SimpleButton okButton;
		protected readonly SimpleButton cancelButton;
		public ExpressionEditorForm() {
			Text = "Expression Editor";
			StartPosition = FormStartPosition.CenterParent;
			ShowInTaskbar = false;
			MinimizeBox = false;
			ClientSize = new Size(520, 300);
			// AcceptsReturn makes Enter start a new line in the box instead of pressing the OK
			// accept button.
			expressionBox = new TextBox() { Name = "expressionBox", Multiline = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, AcceptsReturn = true };
			Panel buttons = new Panel() { Dock = DockStyle.Bottom, Height = 44, Width = ClientSize.Width };
			okButton = new SimpleButton() { Name = "okButton", Text = "OK", DialogResult = DialogResult.OK, Size = new Size(90, 29), Anchor = AnchorStyles.Top | AnchorStyles.Right };
			cancelButton = new SimpleButton() { Name = "cancelButton", Text = "Cancel", DialogResult = DialogResult.Cancel, Size = new Size(90, 29), Anchor = AnchorStyles.Top | AnchorStyles.Right };
			// The buttons are placed from the right edge: at width 520 Cancel sits at x 420 and OK
			// at 324. The right anchor keeps them there when the form is resized.
			cancelButton.Location = new Point(ClientSize.Width - cancelButton.Width - 10, 8);
			okButton.Location = new Point(cancelButton.Left - okButton.Width - 6, 8);
			buttons.Controls.Add(okButton);
			buttons.Controls.Add(cancelButton);
			// The fill box is added before the bottom panel, so the panel takes its strip first
			// and the box fills the rest.
			Controls.Add(expressionBox);
			Controls.Add(buttons);
			AcceptButton = okButton;
			CancelButton = cancelButton;
		}
		public string Expression {
			get { return expressionBox.Text; }
			set { expressionBox.Text = value ?? string.Empty; }
		}
		public TextBox ExpressionBox { get { return expressionBox; } }
	}
	/// <summary>
	/// The expression editor of an object of the designer: the editor logic of that object gives
	/// the fields an expression may name, listed beside it (a double click puts one in).
	/// </summary>
	public class ExpressionEditorFormEx : ExpressionEditorForm {
		public ExpressionEditorFormEx(object contextInstance, IDesignerHost designerHost) {
			ContextInstance = contextInstance;
		}
		public object ContextInstance { get; private set; }
		protected virtual ExpressionEditorLogic CreateExpressionEditorLogic() { return null; }
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			ExpressionEditorLogic logic = CreateExpressionEditorLogic();
			// Without logic the dialog stays plain, with no field list.
			if(logic == null) return;
			ListBox fields = new ListBox() { Name = "fieldsList", Dock = DockStyle.Right, Width = 160, IntegralHeight = false };
			fields.Items.AddRange(logic.GetFieldNames().Cast<object>().ToArray());
			// A double click puts the field in brackets at the caret, over any selected text; a
			// field Price gives "[Price]".
			fields.DoubleClick += (s, args) => { if(fields.SelectedItem != null) ExpressionBox.SelectedText = "[" + fields.SelectedItem + "]"; };
			Controls.Add(fields);
			// Index 1 puts the list between the box and the button panel. The buttons then dock
			// first across the full width, and the list stands above them.
			Controls.SetChildIndex(fields, 1);
		}
	}
	/// <summary>
	/// Edits a TimeSpan in a drop-down of days, hours, minutes and seconds.
	/// </summary>
	public class TimeSpanUITypeEditor : UITypeEditor {
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.DropDown;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			IWindowsFormsEditorService service = provider?.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			if(service == null) return value;
			// A null or non-TimeSpan value starts the editor at zero.
			TimeSpan span = value is TimeSpan ? (TimeSpan)value : TimeSpan.Zero;
			using(TimeSpanEditControl control = new TimeSpanEditControl(span)) {
				// DropDownControl returns when the drop-down closes, so the edited value is always
				// the result.
				service.DropDownControl(control);
				return control.Value;
			}
		}
		sealed class TimeSpanEditControl : FlowLayoutPanel {
			readonly NumericUpDown days, hours, minutes, seconds;
			readonly bool negative;
			public TimeSpanEditControl(TimeSpan value) {
				// The boxes hold the magnitude and the sign is kept aside. For example, -1:30:00
				// shows 1h 30m and comes back negative.
				negative = value < TimeSpan.Zero;
				TimeSpan abs = value.Duration();
				Size = new Size(260, 30);
				days = Add("d", 0, 10675199, abs.Days);
				hours = Add("h", 0, 23, abs.Hours);
				minutes = Add("m", 0, 59, abs.Minutes);
				seconds = Add("s", 0, 59, abs.Seconds);
			}
			NumericUpDown Add(string unit, int min, int max, int value) {
				// Maximum is set before Value, so a value above the default maximum of 100 (such
				// as 150 days) is accepted.
				NumericUpDown box = new NumericUpDown() { Minimum = min, Maximum = max, Value = value, Width = 48, Name = unit };
				Controls.Add(box);
				Controls.Add(new Label() { Text = unit, AutoSize = true, Margin = new Padding(0, 6, 4, 0) });
				return box;
			}
			public TimeSpan Value {
				get {
					// Milliseconds are dropped, so 1.5 seconds comes back as 1 second.
					TimeSpan result = new TimeSpan((int)days.Value, (int)hours.Value, (int)minutes.Value, (int)seconds.Value);
					return negative ? result.Negate() : result;
				}
			}
		}
	}
}
