using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// The frame of the designer's editor dialogs: the content goes into pnlFrame, and the bottom
	/// panel holds the product label and the buttons panel with the Close button (more buttons are
	/// added by each dialog). The dialog keeps its settings in a PropertyStore under
	/// RegistryStorePath, read when it loads and written when it closes.
	/// </summary>
	public class DesignTimeEditorForm : XtraForm {
		protected PanelControl pnlMainForm;
		protected PanelControl pnlFrame;
		protected PanelControl pnlBottom;
		protected PanelControl btnsPanel;
		protected LabelControl productLabel;
		protected SimpleButton closeButton;
		PropertyStore store;

		public DesignTimeEditorForm() {
			InitializeComponent();
		}
		void InitializeComponent() {
			this.pnlMainForm = new PanelControl();
			this.pnlFrame = new PanelControl();
			this.pnlBottom = new PanelControl();
			this.btnsPanel = new PanelControl();
			this.productLabel = new LabelControl();
			this.closeButton = new SimpleButton();
			this.pnlMainForm.SuspendLayout();
			this.pnlBottom.SuspendLayout();
			this.btnsPanel.SuspendLayout();
			this.SuspendLayout();
			this.closeButton.Name = "closeButton";
			this.closeButton.Text = "Close";
			this.closeButton.DialogResult = DialogResult.Cancel;
			this.closeButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.closeButton.Size = new Size(90, 29);
			this.closeButton.Location = new Point(this.btnsPanel.Width - 90, 0);
			this.closeButton.Click += new EventHandler(OnCloseButtonClick);
			this.btnsPanel.Name = "btnsPanel";
			this.btnsPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			// The buttons panel keeps to the right of the bottom panel whatever size a dialog gives the form.
			this.btnsPanel.Dock = DockStyle.Right;
			this.btnsPanel.Controls.Add(this.closeButton);
			this.productLabel.Name = "productLabel";
			this.productLabel.Location = new Point(12, 18);
			this.productLabel.Text = string.Empty;
			this.pnlBottom.Name = "pnlBottom";
			this.pnlBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pnlBottom.Dock = DockStyle.Bottom;
			this.pnlBottom.Height = 55;
			this.pnlBottom.Padding = new Padding(12, 14, 12, 12);
			this.pnlBottom.Controls.Add(this.btnsPanel);
			this.pnlBottom.Controls.Add(this.productLabel);
			this.pnlFrame.Name = "pnlFrame";
			this.pnlFrame.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pnlFrame.Dock = DockStyle.Fill;
			this.pnlFrame.Padding = new Padding(12);
			this.pnlMainForm.Name = "pnlMainForm";
			this.pnlMainForm.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pnlMainForm.Dock = DockStyle.Fill;
			this.pnlMainForm.Controls.Add(this.pnlFrame);
			this.pnlMainForm.Controls.Add(this.pnlBottom);
			this.Controls.Add(this.pnlMainForm);
			this.CancelButton = this.closeButton;
			this.StartPosition = FormStartPosition.CenterParent;
			this.ShowInTaskbar = false;
			this.MinimizeBox = false;
			this.btnsPanel.ResumeLayout(false);
			this.pnlBottom.ResumeLayout(false);
			this.pnlMainForm.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		/// <summary>
		/// An OK button beside the close button, which becomes Cancel: the dialog's accept button.
		/// </summary>
		protected SimpleButton AddOkButton() {
			var okButton = new SimpleButton() { Name = "okButton", Text = "OK", DialogResult = DialogResult.OK, Size = closeButton.Size, Anchor = AnchorStyles.Top | AnchorStyles.Right };
			btnsPanel.Width = closeButton.Width * 2 + 6;
			btnsPanel.Left = pnlBottom.Width - btnsPanel.Width - 12;
			closeButton.Text = "Cancel";
			closeButton.Left = btnsPanel.Width - closeButton.Width;
			okButton.Left = closeButton.Left - okButton.Width - 6;
			btnsPanel.Controls.Add(okButton);
			AcceptButton = okButton;
			return okButton;
		}
		protected virtual void OnCloseButtonClick(object sender, EventArgs e) {
			if(!Modal) Close();
		}
		/// <summary>
		/// While set, Dispose is skipped: a dialog shown again after closing keeps its controls.
		/// </summary>
		public bool LockDispose { get; set; }

		#region Store
		protected virtual string RegistryStorePath { get { return @"Software\Designer\" + GetType().Name + @"\"; } }
		protected virtual PropertyStore CreatePropertyStore() { return new PropertyStore(RegistryStorePath); }
		public PropertyStore Store { get { return store ?? (store = CreatePropertyStore()); } }
		protected virtual void RestoreProperties() {
			Store.Restore();
			Store.RestoreForm(this);
		}
		protected virtual void StoreProperties() {
			Store.AddForm(this);
			Store.Store();
		}
		#endregion

		/// <summary>
		/// The object the dialog edits.
		/// </summary>
		public object EditingObject { get; private set; }
		public virtual void InitEditingObject(object editingObject) {
			EditingObject = editingObject;
			InitLookAndFeel(editingObject);
		}
		/// <summary>
		/// Takes the look and feel of the object being edited (its LookAndFeel property), when it
		/// has one.
		/// </summary>
		public virtual void InitLookAndFeel(object targetObject, IServiceProvider service = null) {
			if(targetObject == null) return;
			PropertyDescriptor property = TypeDescriptor.GetProperties(targetObject)["LookAndFeel"];
			DevExpress.LookAndFeel.UserLookAndFeel source = property?.GetValue(targetObject) as DevExpress.LookAndFeel.UserLookAndFeel;
			if(source != null)
				this.LookAndFeel.Assign(source);
		}
	}
}
