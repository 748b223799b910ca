namespace DevExpress.Utils.Design.ImagePickerAddon {
	partial class FontIconsGalleryControl {
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private FontIconsGalleryFooter footer;
		private CustomGalleryControl customGalleryControl1;
		private DevExpress.XtraBars.Ribbon.GalleryControlClient galleryControlClient1;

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
			this.footer = new FontIconsGalleryFooter();
			this.customGalleryControl1 = new CustomGalleryControl();
			this.galleryControlClient1 = new DevExpress.XtraBars.Ribbon.GalleryControlClient();
			((System.ComponentModel.ISupportInitialize)(this.customGalleryControl1)).BeginInit();
			this.customGalleryControl1.SuspendLayout();
			this.SuspendLayout();
			//
			// footer
			//
			this.footer.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.footer.Location = new System.Drawing.Point(0, 247);
			this.footer.Name = "fontIconsGalleryFooter1";
			this.footer.Padding = new System.Windows.Forms.Padding(6, 0, 6, 0);
			this.footer.Size = new System.Drawing.Size(487, 78);
			this.footer.TabIndex = 0;
			//
			// customGalleryControl1
			//
			this.customGalleryControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.customGalleryControl1.Controls.Add(this.galleryControlClient1);
			this.customGalleryControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.customGalleryControl1.Gallery.AllowFilter = false;
			this.customGalleryControl1.Gallery.FixedImageSize = false;
			this.customGalleryControl1.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio;
			this.customGalleryControl1.Location = new System.Drawing.Point(0, 0);
			this.customGalleryControl1.Name = "customGalleryControl1";
			this.customGalleryControl1.Size = new System.Drawing.Size(487, 247);
			this.customGalleryControl1.TabIndex = 1;
			this.customGalleryControl1.Text = "customGalleryControl1";
			//
			// galleryControlClient1
			//
			this.galleryControlClient1.GalleryControl = this.customGalleryControl1;
			this.galleryControlClient1.Location = new System.Drawing.Point(1, 1);
			this.galleryControlClient1.Size = new System.Drawing.Size(468, 245);
			// 
			// FontIconsGalleryControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.customGalleryControl1);
			this.Controls.Add(this.footer);
			this.Name = "FontIconsGalleryControl";
			this.Size = new System.Drawing.Size(487, 325);
			((System.ComponentModel.ISupportInitialize)(this.customGalleryControl1)).EndInit();
			this.customGalleryControl1.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		#endregion

	}

}
