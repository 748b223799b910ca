/*
 * Builds and manages the rows of a designer action panel, one line per DesignerActionItem. The
 * panel asks a line for its controls through GetControls, which places them in the panel's grid,
 * and later calls Update to assign tab order and texts. Method lines show one hyperlink that
 * invokes the item. Property lines read and write a property of the DesignerActionList through a
 * PropertyDescriptor and report changes back to the panel. TypeDescriptorContext passes the
 * panel's service provider to type converters.
 */
using System;
using System.Collections.Generic;
using DevExpress.Utils.Layout;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
namespace DevExpress.Utils.Design {
	public class DXDesignerActionPanelLine {
		public DXDesignerActionPanelLine(DxDesignerActionPanel panel, DesignerActionItem item, DesignerActionList list) {
			Item = item;
			ActionList = list;
			Panel = panel;
		}
		public int Row { get; set; }
		public DxDesignerActionPanel Panel { get; private set; }
		public IComponent RelatedComponent { get; protected set; }
		public DesignerActionList ActionList { get; set; }
		public DesignerActionItem Item { get; private set; }
		public string Category { get { return Item?.Category; } }
		public string Description { get { return Item?.Description; } }
		public string DisplayName { get { return Item?.DisplayName; } }
		public List<Control> Controls { get; private set; }
		public int FirstControlTabIndex { get; set; }
		public int LastControlTabIndex { get; set; }
		protected virtual List<Control> GetControlsCore() {
			return new List<Control>();
		}
		public List<Control> GetControls() {
			// Controls are created once and reused on later calls, so the placement below is
			// applied again to the same instances.
			List<Control> result = Controls != null ? Controls : GetControlsCore();
			// A single control spans every panel column, while several controls take one column
			// each. With two panel columns, a lone link gets span 2 at column 0, and a caption
			// plus editor land in columns 0 and 1 with span 1.
			int columnSpan = (result.Count > 1) ? 1 : Panel.Columns.Count;
			for(int i = 0; i < result.Count; i++) {
				Control ctrl = result[i];
				// The Tag lets code holding only a control find the line it belongs to.
				ctrl.Tag = this;
				DevExpress.XtraEditors.BaseEdit baseEdit = ctrl as DevExpress.XtraEditors.BaseEdit;
				if(baseEdit != null)
					baseEdit.Properties.Appearance.Font = Panel.Appearance.Font;
				else
					ctrl.Font = Panel.Appearance.Font;
				Panel.SetRow(ctrl, Row);
				Panel.SetColumn(ctrl, i);
				Panel.SetColumnSpan(ctrl, columnSpan);
			}
			Controls = result;
			return result;
		}
		/// <summary>
		/// Needs GetControls to have run first, because it walks Controls. Only controls with
		/// TabStop set get consecutive indexes. LastControlTabIndex ends one past the last index
		/// given: starting at 5 with two tab stops gives 5 and 6, leaving 7.
		/// </summary>
		public virtual void Update() {
			int nextTabIndex = FirstControlTabIndex;
			foreach(Control ctrl in Controls) {
				if(ctrl.TabStop) {
					ctrl.TabIndex = nextTabIndex;
					nextTabIndex++;
				}
			}
			LastControlTabIndex = nextTabIndex;
		}
		/// <summary>
		/// Disposes the controls but leaves the list in place.
		/// </summary>
		protected internal virtual void ClearControls() {
			foreach(Control ctrl in Controls) {
				ctrl.Dispose();
			}
		}
		/// <summary>
		/// Two lines match when they have the same runtime type and the same item display name.
		/// </summary>
		public virtual bool LineEquals(DXDesignerActionPanelLine line) {
			return GetType() == line.GetType() && Item.DisplayName == line.Item.DisplayName;
		}
	}
	class DXDesignerMethodActionPanelLine : DXDesignerActionPanelLine {
		public DXDesignerMethodActionPanelLine(DxDesignerActionPanel panel, DesignerActionMethodItem item, DesignerActionList list)
			: base(panel, item, list) {
			RelatedComponent = item.RelatedComponent;
		}
		public DesignerActionMethodItem MethodItem { get { return (DesignerActionMethodItem)Item; } }
		protected override List<Control> GetControlsCore() {
			List<Control> result = new List<Control>();
			result.Add(CreateMethodLinkControl());
			return result;
		}
		protected virtual Control CreateMethodLinkControl() {
			DevExpress.XtraEditors.HyperlinkLabelControl result = new XtraEditors.HyperlinkLabelControl();
			result.Click += OnLinkClick;
			// Copying the normal fore color into the hovered appearance keeps the link color
			// unchanged on hover, so only the underline marks it.
			result.AppearanceHovered.ForeColor = result.Appearance.ForeColor;
			result.LinkBehavior = LinkBehavior.HoverUnderline;
			result.TabStop = true;
			result.Padding = ScaleUtils.ScalePadding(new Padding(6, 2, 6, 2));
			return result;
		}
		public override void Update() {
			base.Update();
			DevExpress.XtraEditors.HyperlinkLabelControl linkControl = (XtraEditors.HyperlinkLabelControl)Controls[0];
			// The display name is wrapped in an anchor tag so the label draws it as a link.
			linkControl.Text = "<a href=''>" + Item.DisplayName + "</a>";
			linkControl.ToolTip = Item.DisplayName; 
		}
		protected virtual void OnLinkClick(object sender, EventArgs e) {
			MethodItem.Invoke();
		}
	}
	public class TypeDescriptorContext : ITypeDescriptorContext {
		IServiceProvider serviceProvider;
		PropertyDescriptor propertyDescriptor;
		object instance;
		/// <summary>
		/// Every access asks the service provider again, so each use below may do a fresh lookup.
		/// </summary>
		IComponentChangeService ComponentChangeService {
			get { return (IComponentChangeService)serviceProvider.GetService(typeof(IComponentChangeService)); }
		}
		public IContainer Container {
			get { return (IContainer)serviceProvider.GetService(typeof(IContainer)); }
		}
		public object Instance { get { return instance; } }
		public PropertyDescriptor PropertyDescriptor { get { return propertyDescriptor; } }
		public TypeDescriptorContext(IServiceProvider serviceProvider, PropertyDescriptor propDesc, object instance) {
			this.serviceProvider = serviceProvider;
			this.propertyDescriptor = propDesc;
			this.instance = instance;
		}
		public object GetService(Type serviceType) {
			return serviceProvider.GetService(serviceType);
		}
		/// <summary>
		/// Returns false only when the change service cancels the checkout. Any other
		/// CheckoutException is rethrown, and without the service the change is allowed.
		/// </summary>
		public bool OnComponentChanging() {
			if(ComponentChangeService != null) {
				try {
					ComponentChangeService.OnComponentChanging(instance, propertyDescriptor);
				}
				catch(CheckoutException coEx) {
					if(coEx == CheckoutException.Canceled) return false;
					throw;
				}
			}
			return true;
		}
		public void OnComponentChanged() {
			if(ComponentChangeService == null) return;
			// Old and new values are passed as null, so listeners learn only which member changed.
			ComponentChangeService.OnComponentChanged(instance, propertyDescriptor, null, null);
		}
	}
	public class DXDesignerEditPropertyActionPanelLine : DXDesignerActionPanelLine {
		bool inSetValue;
		public DXDesignerEditPropertyActionPanelLine(DxDesignerActionPanel panel, DesignerActionPropertyItem item, DesignerActionList list)
			: base(panel, item, list) {
			// Falls back to the action list's component when the item names no related component.
			RelatedComponent = item.RelatedComponent == null ? list.Component : item.RelatedComponent;
			// The property is looked up on the action list itself, not on the component, by the
			// item's member name. The same list is the instance for the context, reads and writes.
			PropertyDescriptor = TypeDescriptor.GetProperties(list)[item.MemberName];
			Context = new TypeDescriptorContext(Panel.ServiceProvider, this.PropertyDescriptor, list);
			Editor = PropertyDescriptor == null ? null : (UITypeEditor)this.PropertyDescriptor.GetEditor(typeof(UITypeEditor));
			Value = this.PropertyDescriptor.GetValue(ActionList);
		}
		public override bool LineEquals(DXDesignerActionPanelLine line) {
			// Besides the base checks, property lines must also refer to the same member.
			return base.LineEquals(line) && ((DesignerActionPropertyItem)Item).MemberName == ((DesignerActionPropertyItem)line.Item).MemberName;
		}
		protected internal TypeDescriptorContext Context { get; private set; }
		protected PropertyDescriptor PropertyDescriptor { get; private set; }
		protected UITypeEditor Editor { get; private set; }
		public DesignerActionPropertyItem PropertyItem { get { return (DesignerActionPropertyItem)Item; } }
		protected XtraEditors.LabelControl CreateCaptionControl() {
			XtraEditors.LabelControl result = new XtraEditors.LabelControl();
			result.Padding = ScaleUtils.ScalePadding(new Padding(6, 0, 16, 0));
			return result;
		}
		public object Value { get; protected set; }
		protected virtual void OnValueChanged() {
			Panel.UpdateLines();
		}
		/// <summary>
		/// The inSetValue flag drops re-entrant calls made while a set is in progress, for example
		/// from editors reacting to the update, and the finally block clears it on every exit path.
		/// </summary>
		protected void SetValue(object newValue) {
			if(inSetValue) return;
			inSetValue = true;
			try {
				if(newValue != null) {
					Type newValType = newValue.GetType();
					// Conversion is tried only when the value's type cannot be assigned to the
					// property type and a converter exists. Otherwise the value is passed through
					// as is.
					if(!PropertyDescriptor.PropertyType.IsAssignableFrom(newValType) && PropertyDescriptor.Converter != null) {
						if(!PropertyDescriptor.Converter.CanConvertFrom(Context, newValType)) {
							Panel.ShowError(DxDesignerActionPanel.SRGetString("DesignerActionPanel_CouldNotConvertValue",
								newValue, PropertyDescriptor.PropertyType));
							return;
						}
						newValue = PropertyDescriptor.Converter.ConvertFrom(Context, CultureInfo.CurrentCulture, newValue);
					}
				}
				// Setting an equal value changes nothing and raises no panel update.
				if(Object.Equals(this.Value, newValue)) return;
				PropertyDescriptor.SetValue(ActionList, newValue);
				// The value is read back, not taken from newValue, because the setter may store
				// something different.
				Value = PropertyDescriptor.GetValue(ActionList);
				OnValueChanged();
			}
			catch(Exception ex) {
				// Reflection-based setters wrap the real exception, so it is unwrapped to show the
				// meaningful message.
				if(ex is System.Reflection.TargetInvocationException) ex = ex.InnerException;
				Panel.ShowError(DxDesignerActionPanel.SRGetString("DesignerActionPanel_ErrorSettingValue",
					newValue, PropertyDescriptor.Name, ex.Message));
			}
			finally { inSetValue = false; }
		}
	}
}
