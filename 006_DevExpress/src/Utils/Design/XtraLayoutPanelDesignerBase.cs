/*
 * Acts as the Windows Forms designer for a layout panel. It forwards design-time drag-and-drop
 * events to a drag controller that is created on first use, registers exactly one subclass action
 * list, and adds subclass glyphs only while the panel is selected, editable and not locked.
 * Inherited read-only panels pass that attribute on to their child controls during Initialize. The
 * host, services, transaction controller and drag controller are all created lazily; the nested
 * ServiceProvider routes lookups back to the designer's own GetService.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using System.ComponentModel;
using System.ComponentModel.Design;

using DevExpress.Utils.Layout;
using DevExpress.Utils.Extensions;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
	public abstract class XtraLayoutPanelDesignerBase : XtraScrollableControlDesigner {
		XtraLayoutPanelDragControllerBase dragController;
		IServiceProvider servProvider;
		DesignerTransactionController transactionController;
		IDesignerHost host;

		public XtraLayoutPanelDesignerBase() {
			this.dragController = null;
			this.servProvider = null;
			this.transactionController = null;
		}
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			// Each child control gets the InheritedReadOnly attribute through TypeDescriptor, so
			// the designer treats the children as read-only like their parent.
			if(this.InheritanceAttribute == InheritanceAttribute.InheritedReadOnly)
				this.LayoutPanel.Controls.OfType<Control>().ForEach(x => {
					TypeDescriptor.AddAttributes(x, InheritanceAttribute.InheritedReadOnly);
				});
		}
		public override void InitializeNewComponent(IDictionary defaultValues) {
			base.InitializeNewComponent(defaultValues);
			// This runs only for newly created panels, not for panels loaded from existing code,
			// so only new panels start with skin indents turned on.
			LayoutPanel.UseSkinIndents = true;
		}
		protected sealed override void RegisterActionLists(DesignerActionListCollection list) {
			list.Add(CreateActionList());
		}
		/// <summary>
		/// The empty sealed override stops the base designer from painting adornments, and
		/// subclasses cannot bring that painting back.
		/// </summary>
		protected sealed override void OnPaintAdornments(PaintEventArgs pe) {
		}
		protected sealed override IComponent[] CreateToolCore(ToolboxItem tool, int x, int y, int width, int height, bool hasLocation, bool hasSize) {
			IComponent[] tools = base.CreateToolCore(tool, x, y, width, height, hasLocation, hasSize);
			if(tools != null) {
				// Every Control created from the toolbox goes through the hook; non-control
				// components are skipped by OfType.
				tools.OfType<Control>().ForEach(OnToolboxItemCreated);
			}			
			return tools;
		}
		protected virtual void OnToolboxItemCreated(Control control) { }
		
		bool IsPanelLocked {
			// This reads the design-time "Locked" property through its descriptor, with false as
			// the fallback given to Return.
			get { return TypeDescriptor.GetProperties(this.Component)["Locked"].Return(x => (bool)x.GetValue(this.Component), false); }
		}
		protected Rectangle PanelBounds { get { return new Rectangle(Point.Empty, LayoutPanel.Size); } }
		protected void InvalidateBehaviors() {
			// Only the panel's rectangle within the adorner window is invalidated. Nothing happens
			// when no BehaviorService is available.
			this.BehaviorService?.Invalidate(this.BehaviorService.ControlRectInAdornerWindow(LayoutPanel));
		}

		protected abstract XtraLayoutPanelActionListBase CreateActionList();
		protected abstract XtraLayoutPanelDragControllerBase CreateDragController();
		protected abstract void InitializeGlyphs(GlyphCollection glyphCollection);

		protected override void OnDragEnter(DragEventArgs de) {
			base.OnDragEnter(de);
			// The controller sees the drag only after the base designer has handled the enter.
			DragController.OnDragEnter(de);
		}
		protected override void OnDragLeave(EventArgs e) {
			DragController.OnDragLeave();
			base.OnDragLeave(e);
		}
		protected override void OnDragOver(DragEventArgs de) {
			base.OnDragOver(de);
			DragController.OnDragOver(de);
		}
		protected override void OnDragDrop(DragEventArgs de) {
			// The base drop and base completion are passed in as delegates rather than called
			// here. The controller decides whether the default drop runs or its own placement
			// does.
			DragController.OnDragDrop(de, x => { base.OnDragDrop(x); }, y => { base.OnDragComplete(y); });
		}
		public sealed override GlyphCollection GetGlyphs(GlyphSelectionType selectionType) {
			GlyphCollection glyphs = base.GetGlyphs(selectionType);
			// Glyphs are added only when all three conditions hold: the panel is not inherited
			// read-only, it is selected, and it is not locked. Otherwise only the base glyphs are
			// returned.
			if(this.InheritanceAttribute != InheritanceAttribute.InheritedReadOnly && selectionType != GlyphSelectionType.NotSelected && !IsPanelLocked) {
				InitializeGlyphs(glyphs);
			}
			return glyphs;
		}
		protected sealed override void Dispose(bool disposing) {
			if(disposing) {
				// Managed disposal goes through the virtual parameterless Dispose, whose default
				// only suppresses finalization.
				this.Dispose();
			}
			base.Dispose(disposing);
		}
		protected virtual void Dispose() {
			GC.SuppressFinalize(this);
		}

		protected IDesignerHost Host { get { return this.host ?? (this.host = ServProvider.GetService<IDesignerHost>()); } }
		protected XtraLayoutPanelDragControllerBase DragController { get { return this.dragController ?? (this.dragController = CreateDragController()); } }
		protected DesignerTransactionController TransactionController { get { return this.transactionController ?? (this.transactionController = new DesignerTransactionController(Host)); } }
		protected IServiceProvider ServProvider { get { return this.servProvider ?? (this.servProvider = new ServiceProvider(this)); } }
		protected ISkinProvider SkinProvider { get { return LayoutPanel?.LookAndFeel; } }
		/// <summary>
		/// The cast throws if the designed component is not an XtraLayoutPanelBase.
		/// </summary>
		protected XtraLayoutPanelBase LayoutPanel { get { return (XtraLayoutPanelBase)base.Control; } }
		public override bool ParticipatesWithSnapLines { get { return false; } }
		protected override bool UseVerbsAsActionList { get { return false; } }
		protected override bool CanUseComponentSmartTags { get { return false; } }

		sealed class ServiceProvider : IServiceProvider {
			readonly XtraLayoutPanelDesignerBase owner;
			public ServiceProvider(XtraLayoutPanelDesignerBase owner) {
				this.owner = owner;
			}
			object IServiceProvider.GetService(Type serviceType) {
				return this.owner.GetService(serviceType);
			}
		}
	}
}
