/*
 * Property grid frame for a designer page that shows either the edited component or, on the
 * "Options" page of a BaseEdit, its repository item. If the shown object has no site,
 * UpdatePropertyGridSite lends it the edited component's site and sets a flag. Dispose later uses
 * that flag to detach the object and remove the borrowed site. The object shown is worked out
 * again on every access to SelectedObject.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.Utils.Design {
	public class PropertiesFrame : XtraEditors.Designer.Utils.XtraPGFrame {
		/// <summary>
		/// True only while a site borrowed by UpdateSelectedComponentSite is still set on the
		/// selected component.
		/// </summary>
		private bool shouldResetSelectedComponentSite = false;


		public PropertiesFrame() {
			InitializeComponent();
			CustomMargin = Padding.Empty;
		}
		protected override bool AllowGlobalStore { get { return false; } }
		protected override Object SelectedObject { get { return GetSelectedObject(); } }
		protected virtual void OnDispose() {
			ResetSelectedComponentSiteIfNecessary();
		}
		public override void InitComponent() {
			base.InitComponent();
			RefreshPropertyGrid();
			InvokeSelectPropertyGridSearchPanel();
		}
		/// <summary>
		/// Runs only once the grid has a window handle. BeginInvoke defers the selection until the
		/// message loop runs, and DoEvents first flushes pending messages.
		/// </summary>
		protected void InvokeSelectPropertyGridSearchPanel() {
			if(pgMain.IsHandleCreated) {
				pgMain.BeginInvoke(new Action(() => {
					Application.DoEvents();
					pgMain.SelectSearchPanel();
				}));
			}
		}
		/// <summary>
		/// The site is assigned before the base call so the base update sees the sited component.
		/// </summary>
		protected override void UpdatePropertyGridSite() {
			UpdateSelectedComponentSite(this.SelectedObject as IComponent);
			base.UpdatePropertyGridSite();
		}
		void UpdateSelectedComponentSite(IComponent selectedComponent) {
			if(selectedComponent != null && selectedComponent.Site == null) {
				selectedComponent.Site = this.EditingComponent.Site;
				shouldResetSelectedComponentSite = true;
			}
		}
		/// <summary>
		/// The grid lets go of the object before its site is cleared, and the flag is reset so a
		/// second call does nothing.
		/// </summary>
		protected void ResetSelectedComponentSiteIfNecessary() {
			if(!shouldResetSelectedComponentSite) return;
			var selectedComponent = SelectedObject as IComponent;
			pgMain.SelectedObject = null;
			selectedComponent.Site = null;
			shouldResetSelectedComponentSite = false;
		}
		protected virtual Object GetSelectedObject() {
			var item = GetRepositoryItem();
			// Example: a BaseEdit shown on the "Options" page yields its repository item; any
			// other page, or no repository item, yields EditingComponent.
			if(DesignerItem.Caption == "Options" && item != null) return item;
			return EditingComponent;
		}
		protected object GetRepositoryItem() {
			if(!(EditingComponent is DevExpress.XtraEditors.BaseEdit)) return null;
			var properties = TypeDescriptor.GetProperties(EditingComponent).Cast<PropertyDescriptor>();
			// Picks the first property, in TypeDescriptor order, whose type is RepositoryItem or
			// derives from it.
			var repositoryItem = properties.FirstOrDefault(x => typeof(RepositoryItem).IsAssignableFrom(x.PropertyType));
			if(repositoryItem == null) return null;
			return repositoryItem.GetValue(EditingComponent);
		}
		protected override void Dispose(bool disposing) {
			if(disposing) {
				OnDispose();
				if(components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
		}
		void InitializeComponent() {
			((System.ComponentModel.ISupportInitialize)(this.pgContainer)).BeginInit();
			this.pgContainer.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pnlControl)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.horzSplitter)).BeginInit();
			this.SuspendLayout();
			// 
			// splMain
			// 
			this.splMain.Location = new System.Drawing.Point(160, 80);
			this.splMain.Size = new System.Drawing.Size(5, 232);
			this.splMain.Visible = false;
			// 
			// pgContainer
			// 
			this.pgContainer.Location = new System.Drawing.Point(165, 80);
			this.pgContainer.Size = new System.Drawing.Size(291, 232);
			this.pgContainer.Visible = false;
			// 
			// pgMain
			// 
			this.pgMain.Size = new System.Drawing.Size(289, 212);
			// 
			// pnlControl
			// 
			this.pnlControl.Location = new System.Drawing.Point(0, 48);
			this.pnlControl.Visible = false;
			// 
			// lbCaption
			// 
			this.lbCaption.Appearance.Font = new System.Drawing.Font("Segoe UI Light", 34F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
			this.lbCaption.Appearance.Options.UseFont = true;
			this.lbCaption.Appearance.Options.UseTextOptions = true;
			this.lbCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom;
			this.lbCaption.Size = new System.Drawing.Size(456, 44);
			this.lbCaption.Visible = false;
			// 
			// pnlMain
			// 
			this.pnlMain.Location = new System.Drawing.Point(0, 80);
			this.pnlMain.Size = new System.Drawing.Size(160, 232);
			this.pnlMain.Visible = false;
			// 
			// horzSplitter
			// 
			this.horzSplitter.Location = new System.Drawing.Point(0, 44);
			this.horzSplitter.Size = new System.Drawing.Size(456, 4);
			this.horzSplitter.Visible = false;
			// 
			// PropertiesFrame
			// 
			this.Controls.Add(this.pgMain);
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Name = "Overview";
			((System.ComponentModel.ISupportInitialize)(this.pgContainer)).EndInit();
			this.pgContainer.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pnlControl)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.horzSplitter)).EndInit();
			this.ResumeLayout(false);
		}
		System.ComponentModel.IContainer components;
	}
}
