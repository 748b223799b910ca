/*
 * Property editor that edits an SvgImageBox through a modal customization form inside a designer
 * transaction. Values of any other type go to the base editor. The form uses a design-time
 * property grid whose service provider is the component's site.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraVerticalGrid;
using System.ComponentModel.Design;
namespace DevExpress.Utils.Design {
	internal class SvgImageBoxEditor : UITypeEditor {
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
			return UITypeEditorEditStyle.Modal;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
			SvgImageBox svgImageBox = value as SvgImageBox;
			if(svgImageBox != null) {
				return EditValueCore(context, provider, svgImageBox);
			}
			return base.EditValue(context, provider, value);
		}
		/// <summary>
		/// A transaction is opened only when a designer host is available. After the dialog closes,
		/// OK commits the transaction and reports a change of the whole component, with no member
		/// or values; any other result cancels it. The same instance is returned in every case.
		/// </summary>
		SvgImageBox EditValueCore(ITypeDescriptorContext context, IServiceProvider provider, SvgImageBox svgImageBox) {
			SvgImageBoxDesignTimeCustomizationForm editForm = new SvgImageBoxDesignTimeCustomizationForm(svgImageBox);
			IUIService ui = (IUIService)provider.GetService(typeof(IUIService));
			IDesignerHost host = (IDesignerHost)provider.GetService(typeof(IDesignerHost));
			IComponentChangeService changes = (IComponentChangeService)provider.GetService(typeof(IComponentChangeService));
			EditorContextHelper.IDesignerTransaction transaction = null;
			try {
				if(host != null) {
					transaction = EditorContextHelper.CreateTransaction(host);
				}
			} catch(CheckoutException ex) {
				// A cancelled checkout leaves the box unchanged and skips the dialog, while any
				// other checkout failure is rethrown.
				if(ex == CheckoutException.Canceled) return svgImageBox;
				throw;
			}
			using(editForm) {
				DialogResult result = ui.ShowDialog(editForm);
				if(transaction != null) {
					if(result == DialogResult.OK) {
						transaction.Commit();
						changes.OnComponentChanged(svgImageBox, null, null, null);
					} else {
						transaction.Cancel();
					}
				}
			}
			return svgImageBox;
		}
		class SvgImageBoxDesignTimeCustomizationForm : SvgImageBoxCustomizationForm {
			public SvgImageBoxDesignTimeCustomizationForm(SvgImageBox svgImageBox) : base(svgImageBox) { }
			/// <summary>
			/// Giving the grid the site as its service provider lets property editors inside the
			/// form reach designer services; grids of other types are left as they are.
			/// </summary>
			protected override void InitPropertyGridSite(IPropertyGrid propertyGrid, ISite site) {
				DesignTimePropertyGrid dtgrid = propertyGrid as DesignTimePropertyGrid;
				if(dtgrid != null) {
					dtgrid.ServiceProvider = site;
				}
			}
			protected override IPropertyGrid CreatePropertyGrid() {
				return new DesignTimePropertyGrid() { BorderStyle = BorderStyles.NoBorder };
			}
			/// <summary>
			/// The explicit IPropertyGrid members map directly onto PropertyGridControl's own
			/// selection properties.
			/// </summary>
			class DesignTimePropertyGrid : PropertyGridControl, IPropertyGrid {
				#region IPropertyGrid Members
				public Control Instance { get { return this; } }
				object IPropertyGrid.SelectedObject {
					get { return base.SelectedObject; }
					set { base.SelectedObject = value; }
				}
				object[] IPropertyGrid.SelectedObjects {
					get { return base.SelectedObjects; }
					set { base.SelectedObjects = value; }
				}
				#endregion
			}
		}
	}
}
