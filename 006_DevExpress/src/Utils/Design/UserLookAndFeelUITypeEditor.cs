/*
 * Modal property editor for a look-and-feel object. The object is copied, the copy is edited in a
 * dialog, and the result is copied back only when the dialog returns OK. The dialog form hosts a
 * content control. It restores its stored settings when it loads and saves them when it closes,
 * under its own registry subpath. When a service provider is given, the form takes services from
 * it.
 */
using System;
using System.ComponentModel;
using DevExpress.LookAndFeel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.Utils.Design {
	public class UserLookAndFeelUITypeEditor : UITypeEditor {
		public override object EditValue(ITypeDescriptorContext context, System.IServiceProvider provider, object value) {
			// Without a provider or an editor service, the value is returned unchanged.
			if(provider != null) {
				IWindowsFormsEditorService service = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
				if(service != null) {
					UserLookAndFeel uLookAndFeel = value as UserLookAndFeel;
					// A value that is not a UserLookAndFeel returns null.
					if(uLookAndFeel == null) return uLookAndFeel;
					// A default look-and-feel is copied into a plain UserLookAndFeel, and any
					// other one into its own runtime type. Either way the constructor gets one
					// null argument, so the dialog never changes the original.
					UserLookAndFeel tempValue = Activator.CreateInstance(uLookAndFeel is LookAndFeel.Design.UserLookAndFeelDefault ? typeof(UserLookAndFeel) : uLookAndFeel.GetType(), new object[] { null }) as UserLookAndFeel;
					if(tempValue == null) return uLookAndFeel;
					tempValue.Assign(uLookAndFeel);
					UserLookAndFeelEditorForm form = new UserLookAndFeelEditorForm();
					form.Init(tempValue, provider);
					// The change is bracketed by OnComponentChanging and OnComponentChanged so the
					// designer records it. Reset comes before Assign, so settings missing from the
					// result go back to their defaults.
					if(service.ShowDialog(form) == DialogResult.OK) {
						context.OnComponentChanging();
						uLookAndFeel.Reset();
						uLookAndFeel.Assign(form.ResultValue);
						context.OnComponentChanged();
					}
				}
			}
			// The same instance is returned because it was changed in place.
			return value;
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.Modal;
		}
	}
	public class UserLookAndFeelEditorForm : DesignTimeEditorForm {
		UserLookAndFeelEditorUserControl contentControl;
		IServiceProvider serviceProvider;
		System.ComponentModel.IContainer components;
		DevExpress.XtraEditors.SimpleButton okSimpleButton;
		public UserLookAndFeelEditorForm() {
			InitializeComponent();
			contentControl = new UserLookAndFeelEditorUserControl() { Dock = DockStyle.Fill };
			contentControl.Parent = pnlFrame;
		}
		public void Init(UserLookAndFeel value, IServiceProvider serviceProvider) {
			this.serviceProvider = serviceProvider;
			this.contentControl.Init(value, serviceProvider);
		}
		public UserLookAndFeel ResultValue { get { return this.contentControl.ResultValue; } }
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			RestoreProperties();
		}
		protected override object GetService(Type service) {
			if(serviceProvider != null) return serviceProvider.GetService(service);
			return base.GetService(service);
		}
		protected override void OnClosed(EventArgs e) {
			base.OnClosed(e);
			StoreProperties();
		}
		#region Restore/Store
		const string RegistryStoreBasePath = @"Software\Developer Express\Designer\";
		/// <summary>
		/// Store.Restore loads the saved data first, then the content control and the form read
		/// from it.
		/// </summary>
		protected override void RestoreProperties() {
			this.Store.Restore();
			this.contentControl.RestoreProperties(this.Store);
			this.Store.RestoreForm(this);
		}
		/// <summary>
		/// This runs in the reverse order of RestoreProperties: the data is collected, then
		/// Store.Store writes it.
		/// </summary>
		protected override void StoreProperties() {
			this.contentControl.StoreProperties(this.Store);
			this.Store.AddForm(this);
			this.Store.Store();
		}
		protected override string RegistryStorePath {
			get {
				return RegistryStoreBasePath + "UserLookAndFeelEditor\\";
			}
		}
		#endregion
		public override void InitLookAndFeel(object targetObject, IServiceProvider service = null) {
			// With no service passed, the provider given to Init is used. The look-and-feel is
			// then pushed down to every child control.
			base.InitLookAndFeel(targetObject, service ?? serviceProvider);
			DevExpress.LookAndFeel.Helpers.ControlContainerLookAndFeelHelper.UpdateControlChildrenLookAndFeel(this, LookAndFeel);
		}
		protected override void Dispose(bool disposing) {
			if(disposing && components != null)
				components.Dispose();
			base.Dispose(disposing);
		}
		#region Designer generated code
		/// <summary>
		/// The Apply button returns DialogResult.OK, which is what makes EditValue apply the
		/// result. The close button returns Cancel.
		/// </summary>
		void InitializeComponent() {
			this.okSimpleButton = new DevExpress.XtraEditors.SimpleButton();
			((System.ComponentModel.ISupportInitialize)(this.btnsPanel)).BeginInit();
			this.btnsPanel.SuspendLayout();
			this.pnlBottom.SuspendLayout();
			this.pnlMainForm.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pnlFrame)).BeginInit();
			this.SuspendLayout();
			// 
			// btnsPanel
			// 
			this.btnsPanel.Controls.Add(this.okSimpleButton);
			this.btnsPanel.Location = new System.Drawing.Point(101, 14);
			this.btnsPanel.Size = new System.Drawing.Size(459, 29);
			this.btnsPanel.Controls.SetChildIndex(this.okSimpleButton, 0);
			this.btnsPanel.Controls.SetChildIndex(this.closeButton, 0);
			// 
			// productLabel
			// 
			this.productLabel.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.productLabel.Appearance.Options.UseFont = true;
			this.productLabel.Size = new System.Drawing.Size(81, 21);
			// 
			// closeButton
			// 
			this.closeButton.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.closeButton.Appearance.Options.UseFont = true;
			this.closeButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.closeButton.Location = new System.Drawing.Point(274, 0);
			this.closeButton.Size = new System.Drawing.Size(90, 29);
			// 
			// pnlMainForm
			// 
			this.pnlMainForm.Size = new System.Drawing.Size(584, 552);
			// 
			// pnlFrame
			// 
			this.pnlFrame.Padding = new System.Windows.Forms.Padding(24, 24, 24, 22);
			this.pnlFrame.Size = new System.Drawing.Size(584, 497);
			// 
			// okSimpleButton
			// 
			this.okSimpleButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.okSimpleButton.Appearance.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(204)));
			this.okSimpleButton.Appearance.Options.UseFont = true;
			this.okSimpleButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.okSimpleButton.Location = new System.Drawing.Point(369, 0);
			this.okSimpleButton.Name = "okSimpleButton";
			this.okSimpleButton.Size = new System.Drawing.Size(90, 29);
			this.okSimpleButton.TabIndex = 5;
			this.okSimpleButton.Text = "Apply";
			// 
			// UserLookAndFeelEditorForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(584, 552);
			this.LookAndFeel.SkinName = "Visual Studio 2013 Blue";
			this.LookAndFeel.UseDefaultLookAndFeel = false;
			this.MinimumSize = new System.Drawing.Size(600, 500);
			this.Name = "UserLookAndFeelEditorForm";
			this.Text = "LookAndFeel Editor";
			this.Controls.SetChildIndex(this.pnlMainForm, 0);
			((System.ComponentModel.ISupportInitialize)(this.btnsPanel)).EndInit();
			this.btnsPanel.ResumeLayout(false);
			this.pnlBottom.ResumeLayout(false);
			this.pnlBottom.PerformLayout();
			this.pnlMainForm.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pnlFrame)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
