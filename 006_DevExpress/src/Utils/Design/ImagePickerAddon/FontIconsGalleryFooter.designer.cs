using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	partial class FontIconsGalleryFooter {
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
		public DevExpress.Utils.Design.FontIconsColorControl colorSelector;
		private DevExpress.XtraEditors.HtmlContentControl htmlContentControl1;
		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FontIconsGalleryFooter));
			this.colorSelector = new DevExpress.Utils.Design.FontIconsColorControl();
			this.htmlContentControl1 = new DevExpress.XtraEditors.HtmlContentControl();
			((System.ComponentModel.ISupportInitialize)(this.htmlContentControl1)).BeginInit();
			this.SuspendLayout();
			// 
			// colorSelector
			// 
			this.colorSelector.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.colorSelector.Location = new System.Drawing.Point(6, 47);
			this.colorSelector.Name = "colorSelector";
			this.colorSelector.Size = new System.Drawing.Size(500, 31);
			this.colorSelector.TabIndex = 1;
			// 
			// htmlContentControl1
			// 
			this.htmlContentControl1.Cursor = System.Windows.Forms.Cursors.Default;
			this.htmlContentControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.htmlContentControl1.HtmlTemplate.Styles = ".txt { \t\r\n\tpadding-top:2px; \r\n\tcolor:@DisabledText;\r\n\ttext-overflow: clip;\r\n}";
			this.htmlContentControl1.HtmlTemplate.Template = resources.GetString("htmlContentControl1.HtmlTemplate.Template");
			this.htmlContentControl1.Location = new System.Drawing.Point(6, 0);
			this.htmlContentControl1.Name = "htmlContentControl1";
			this.htmlContentControl1.Size = new System.Drawing.Size(500, 47);
			this.htmlContentControl1.TabIndex = 2;
			// 
			// FontIconsGalleryFooter
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.htmlContentControl1);
			this.Controls.Add(this.colorSelector);
			this.Name = "FontIconsGalleryFooter";
			this.Padding = new System.Windows.Forms.Padding(6, 0, 6, 0);
			this.Size = new System.Drawing.Size(512, 78);
			((System.ComponentModel.ISupportInitialize)(this.htmlContentControl1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
