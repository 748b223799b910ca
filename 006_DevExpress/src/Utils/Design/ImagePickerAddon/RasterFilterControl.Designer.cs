namespace DevExpress.Utils.Design.ImagePickerAddon {
	partial class RasterFilterControl {
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing) {
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
			this.checkedListCategories = new DevExpress.XtraEditors.CheckedListBoxControl();
			this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
			this.checkedListCollections = new DevExpress.XtraEditors.CheckedListBoxControl();
			this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
			((System.ComponentModel.ISupportInitialize)(this.checkedListCategories)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkedListCollections)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.panelControl1)).BeginInit();
			this.panelControl1.SuspendLayout();
			this.SuspendLayout();
			// 
			// labelControl1
			// 
			this.labelControl1.Dock = System.Windows.Forms.DockStyle.Top;
			this.labelControl1.Location = new System.Drawing.Point(12, 2);
			this.labelControl1.Name = "labelControl1";
			this.labelControl1.Padding = new System.Windows.Forms.Padding(0, 8, 0, 4);
			this.labelControl1.Size = new System.Drawing.Size(52, 25);
			this.labelControl1.TabIndex = 0;
			this.labelControl1.Text = "Categories";
			// 
			// checkedListCategories
			// 
			this.checkedListCategories.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkedListCategories.Location = new System.Drawing.Point(12, 27);
			this.checkedListCategories.Name = "checkedListBoxControl1";
			this.checkedListCategories.Size = new System.Drawing.Size(184, 169);
			this.checkedListCategories.TabIndex = 1;
			// 
			// labelControl2
			// 
			this.labelControl2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.labelControl2.Location = new System.Drawing.Point(12, 196);
			this.labelControl2.Name = "labelControl2";
			this.labelControl2.Padding = new System.Windows.Forms.Padding(0, 8, 0, 4);
			this.labelControl2.Size = new System.Drawing.Size(46, 25);
			this.labelControl2.TabIndex = 2;
			this.labelControl2.Text = "Collection";
			// 
			// checkedListCollections
			// 
			this.checkedListCollections.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.checkedListCollections.Location = new System.Drawing.Point(12, 221);
			this.checkedListCollections.Name = "checkedListBoxControl2";
			this.checkedListCollections.Size = new System.Drawing.Size(184, 89);
			this.checkedListCollections.TabIndex = 3;
			// 
			// panelControl1
			// 
			this.panelControl1.Controls.Add(this.checkedListCategories);
			this.panelControl1.Controls.Add(this.labelControl2);
			this.panelControl1.Controls.Add(this.checkedListCollections);
			this.panelControl1.Controls.Add(this.labelControl1);
			this.panelControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelControl1.Location = new System.Drawing.Point(0, 0);
			this.panelControl1.Name = "panelControl1";
			this.panelControl1.Padding = new System.Windows.Forms.Padding(10, 0, 10, 10);
			this.panelControl1.Size = new System.Drawing.Size(208, 322);
			this.panelControl1.TabIndex = 4;
			// 
			// RasterFilterControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.panelControl1);
			this.Name = "RasterFilterControl";
			this.Size = new System.Drawing.Size(208, 322);
			((System.ComponentModel.ISupportInitialize)(this.checkedListCategories)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkedListCollections)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.panelControl1)).EndInit();
			this.panelControl1.ResumeLayout(false);
			this.panelControl1.PerformLayout();
			this.ResumeLayout(false);

		}

		#endregion

		private DevExpress.XtraEditors.LabelControl labelControl1;
		private DevExpress.XtraEditors.LabelControl labelControl2;
		private DevExpress.XtraEditors.CheckedListBoxControl checkedListCategories;
		private DevExpress.XtraEditors.CheckedListBoxControl checkedListCollections;
		private DevExpress.XtraEditors.PanelControl panelControl1;
	}
}
