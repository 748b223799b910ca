/*
 * Shows a component's designer smart-tag actions in a DevExpress popup placed beside its glyph on
 * the designer's adorner window, and keeps one shared manager instance for every glyph. Each
 * glyph's behavior sends mouse clicks to that manager. The manager uses reflection to read the
 * behavior service's internal action UI, adorner and action service. It then builds an action
 * panel and opens it through a hidden, zero-height popup edit hosted on the adorner window. While
 * the popup is open, the glyph's behavior is pushed onto the behavior service, and it is popped
 * again on close-up. A stopwatch restarted on every show stops the popup from closing during its
 * first few hundred milliseconds.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.XtraEditors;
using System.Windows.Forms.Design.Behavior;
using System.ComponentModel.Design;
using System.Reflection;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Popup;
using DevExpress.Utils.Drawing.Helpers;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {
    public class ComponentSmartTagPopupManager {
        /// <summary>
        /// Popup edit whose AllowImmediateClose is always true; CheckCreateEditor creates only this
        /// type.
        /// </summary>
        internal class SmartTagPopupContainerEdit : PopupContainerEdit {
            protected override bool AllowImmediateClose {
                get {
                    return true;
                }
            }
        }
        private static ComponentSmartTagPopupManager current;
        /// <summary>
        /// Created on first read; every behavior reaches this same instance, so the manager tracks
        /// one glyph and one popup at a time.
        /// </summary>
        public static ComponentSmartTagPopupManager Current {
            get {
                if (current == null)
                    current = new ComponentSmartTagPopupManager();
                return current;
            }
        }
        /// <summary>
        /// Measures the time since the popup last appeared: OnPopupShown resets and restarts it,
        /// and HideUI and OnQueryCloseUp compare it against their thresholds.
        /// </summary>
        Stopwatch stopwatch = new Stopwatch();
        public Control AdornerWindowControl { get; private set; }
        public BehaviorService BehaviorService { get; private set; }
        public DesignerActionService DesignerActionService { get; private set; }
        public Adorner Adorner { get; private set; }
        public IServiceProvider ServiceProvider { get; private set; }
        /// <summary>
        /// Holds the action UI object read by reflection from the behavior service's
        /// DesignerActionUI property; the action service and adorner are read from its fields.
        /// </summary>
        public object ParentUI { get; internal set; }
        protected ComponentItemDesignerActionGlyph Glyph { get; private set; }
        /// <summary>
        /// Hide requests within 300 ms of the popup appearing are ignored, so the click that opened
        /// it cannot close it at once; after that, an open popup is force-closed.
        /// </summary>
        public void HideUI() {
            if (stopwatch.ElapsedMilliseconds < 300L)
                return;
            if (IsPopupOpen) {
                PopupEditor.ForceClosePopup();
            }
        }
        /// <summary>
        /// Keeps the existing editor unless it has been disposed; a disposed one first has its
        /// CloseUp and Popup handlers detached, and then a new editor is built.
        /// </summary>
        protected void CheckCreateEditor() {
            if (PopupEditor != null && !PopupEditor.IsDisposed)
                return;
            if (PopupEditor != null) {
                PopupEditor.CloseUp -= new DevExpress.XtraEditors.Controls.CloseUpEventHandler(this.OnPopupPanelEditCloseUp);
                PopupEditor.Popup -= new EventHandler(OnPopupShown);
            }
            // The editor itself stays invisible with zero height, so only its popup form is seen,
            // sized later through PopupFormSize.
            PopupContainerEdit editor = new SmartTagPopupContainerEdit();
            editor.Name = "DesignerPanelPopupEdit";
            editor.Properties.ShowPopupCloseButton = false;
            editor.Visible = false;
            editor.Properties.PopupSizeable = false;
            editor.Properties.AutoHeight = false;
            editor.Height = 0;
            editor.QueryCloseUp += OnQueryCloseUp;
            editor.CloseUp += new DevExpress.XtraEditors.Controls.CloseUpEventHandler(this.OnPopupPanelEditCloseUp);
            editor.Popup += OnPopupShown;
            PopupEditor = editor;
        }
        /// <summary>
        /// Cancels any close request that arrives within 200 ms of the popup appearing, which is a
        /// shorter window than the 300 ms used by HideUI.
        /// </summary>
        void OnQueryCloseUp(object sender, CancelEventArgs e) {
            if (stopwatch.ElapsedMilliseconds < 200L)
            {
                e.Cancel = true;
            }
        }
        /// <summary>
        /// A click on the glyph of the component whose popup is already open changes nothing. A
        /// popup for another component is hidden first, subject to the 300 ms guard in HideUI, and
        /// is then replaced.
        /// </summary>
        public void ShowUI(ComponentItemDesignerActionGlyph cglyph) {
            if (cglyph == null) return;
            if (IsPopupOpen) {
                if (Glyph != null && Glyph.ComponentBehavior.RelatedComponent == cglyph.ComponentBehavior.RelatedComponent) return;
                HideUI();
            }
            Glyph = cglyph;
            Initialize(cglyph.ComponentBehavior);
            // Without an adorner window there is nowhere to host the editor, so nothing is shown
            // and no behavior is pushed.
            if (AdornerWindowControl == null) return;
            DxDesignerActionPanel panel = new DxDesignerActionPanel(this.ServiceProvider);
            // The panel title is the component's runtime type name; for example, a Button
            // component gives "Button".
            panel.Initialize(Glyph.ComponentBehavior.ActionLists, null, Glyph.ComponentBehavior.RelatedComponent.GetType().Name, "Tasks");
            // The width is measured against a 250-pixel DPI-scaled limit and kept at least that
            // wide, and both dimensions then get 4 scaled pixels of padding. At 100% scaling, a
            // panel preferring 230x180 becomes 254x184.
            Size preferredSize = panel.GetPreferredSize(new Size(ScaleUtils.ScaleValue(250), int.MaxValue));
            preferredSize.Width = Math.Max(preferredSize.Width, ScaleUtils.ScaleValue(250));
            preferredSize.Width = preferredSize.Width + ScaleUtils.ScaleValue(4);
            preferredSize.Height = preferredSize.Height + ScaleUtils.ScaleValue(4);
            DxDesignerActionPanelPopup popup = new DxDesignerActionPanelPopup(panel);
            panel.Dock = DockStyle.Fill;
            this.Popup = popup;
            CheckCreateEditor();
            if (!AdornerWindowControl.Controls.Contains(this.PopupEditor))
                AdornerWindowControl.Controls.Add(this.PopupEditor);
            this.PopupEditor.Properties.PopupControl = popup;
            // Places the editor just right of the glyph and one pixel above its top, so the popup
            // opens beside the smart-tag glyph.
            PopupEditor.Location = new Point(this.Glyph.Bounds.Right, this.Glyph.Bounds.Top - 1);
            PopupEditor.Properties.PopupFormSize = preferredSize;
            this.PopupEditor.ShowPopup();
            // If the popup failed to open, the editor is taken off the adorner window and no
            // behavior is pushed. This keeps the push here matched with the pop on close-up.
            if (!PopupEditor.IsPopupOpen) {
                AdornerWindowControl.Controls.Remove(PopupEditor);
                return;
            }
            // Pushing the behavior sends designer mouse input to it while the popup is open;
            // OnPopupPanelEditCloseUp pops it again.
            BehaviorService.PushBehavior(Glyph.ComponentBehavior);
            if (Adorner != null) {
                Adorner.Invalidate(cglyph.Bounds);
            }
        }
        /// <summary>
        /// Reloads the services from the glyph's behavior on every ShowUI, so the manager always
        /// works with the designer the current glyph belongs to.
        /// </summary>
        void Initialize(ComponentItemDesignerActionBehavior bhv) {
            BehaviorService = bhv.BehaviorService;
            ServiceProvider = bhv.ServiceProvider;
            ParentUI = ComponentItemDesignerActionGlyph.GetPropertyValue(BehaviorService, "DesignerActionUI");
            DesignerActionService = (DesignerActionService)ComponentItemDesignerActionGlyph.GetField(ParentUI, "designerActionService");
            Adorner = (Adorner)ComponentItemDesignerActionGlyph.GetField(ParentUI, "designerActionAdorner");
            AdornerWindowControl = (Control)ComponentItemDesignerActionGlyph.GetPropertyValue(BehaviorService, "AdornerWindowControl");
        }
        /// <summary>
        /// Restarts the stopwatch that the close guards measure from, raises the popup form to
        /// topmost and focuses it, and queues activation for after the current message.
        /// SuppressClosePopupForm is true only while these calls run and is reset in finally, even
        /// on an exception.
        /// </summary>
        void OnPopupShown(object sender, EventArgs e) {
            stopwatch.Reset();
            stopwatch.Start();
            Form form = PopupEditor.GetPopupEditForm();
            try {
                PopupHelper.SuppressClosePopupForm = true;
                XUpdateZOrder((PopupBaseForm)form);
                form.Focus();
                form.BeginInvoke(new MethodInvoker(ActivatePopupForm));
            }
            finally {
                PopupHelper.SuppressClosePopupForm = false;
            }
        }
        /// <summary>
        /// Runs later through BeginInvoke, by which time the popup may have closed, so a missing or
        /// hidden form is skipped.
        /// </summary>
        void ActivatePopupForm() {
            try {
                DevExpress.XtraEditors.Controls.PopupHelper.SuppressClosePopupForm = true;
                Form form = PopupEditor.GetPopupEditForm();
                if (form == null || !form.Visible) return;
                NativeMethods.SetActiveWindow(form.Handle);
                NativeMethods.SetForegroundWindow(form.Handle);
            }
            finally {
                DevExpress.XtraEditors.Controls.PopupHelper.SuppressClosePopupForm = false;
            }
        }
        /// <summary>
        /// Passing HWND_TOPMOST (-1) with the no-move, no-size and no-activate flags changes only
        /// the window's z-order.
        /// </summary>
        void XUpdateZOrder(PopupBaseForm form) {
            if (!form.IsHandleCreated || form == null) return;
            NativeMethods.SetWindowPos(form.Handle, new IntPtr(-1), 0, 0, 0, 0, NativeMethods.SWP_NOMOVE | NativeMethods.SWP_NOSIZE | NativeMethods.SWP_NOACTIVATE | NativeMethods.SWP_NOOWNERZORDER | NativeMethods.SWP_NOSENDCHANGING);
        }
        /// <summary>
        /// An InvalidOperationException from PopBehavior is swallowed, so the editor is still
        /// removed from the adorner window.
        /// </summary>
        void OnPopupPanelEditCloseUp(object sender, DevExpress.XtraEditors.Controls.CloseUpEventArgs e) {
            try { BehaviorService.PopBehavior(Glyph.ComponentBehavior); } catch (InvalidOperationException) { }
            if (AdornerWindowControl == null) return;
            AdornerWindowControl.Controls.Remove((Control)sender);
        }
        protected PopupContainerEdit PopupEditor { get; private set; }
        internal DxDesignerActionPanelPopup Popup { get; private set; }
        /// <summary>
        /// True only when an editor exists and its popup is currently open.
        /// </summary>
        public bool IsPopupOpen {
            get { return PopupEditor != null && PopupEditor.IsPopupOpen; }
        }
        protected virtual void OnShown(object sender, EventArgs e) { }
        /// <summary>
        /// Moves the popup form directly to the given point; the call does nothing while no popup
        /// is open.
        /// </summary>
        public void UpdatePopupLocation(Point point) {
            if (!IsPopupOpen)
                return;
            PopupEditor.GetPopupEditForm().Location = point;
        }

        public void UpdatePanelContent() {
            if (IsPopupOpen)
                Popup.Panel.UpdateLines();
        }
        /// <summary>
        /// Compares component references, so the result is true only for the exact instance whose
        /// glyph opened the popup.
        /// </summary>
        public bool IsPopupOpenFor(IComponent relatedComponent) {
            if (!IsPopupOpen || Glyph == null) return false;
            return Glyph.ComponentBehavior.RelatedComponent == relatedComponent;
        }
        /// <summary>
        /// Rebuilds the panel from the glyph's current action lists and resizes the form. The
        /// height is the panel's preferred height at its present width plus 4 scaled pixels, and
        /// the form keeps its current width.
        /// </summary>
        internal void RefreshSmartPanel() {
            if (!IsPopupOpen)
                return;
            if (Glyph != null) {
                Form form = PopupEditor.GetPopupEditForm();
                DevExpress.Utils.Design.DxDesignerActionPanel panel = Popup.Panel;
                Popup.Panel.Recreate(Glyph.ComponentBehavior.ActionLists, null);
                Size size = panel.GetPreferredSize(new Size(panel.Width, int.MaxValue));
                size.Height += ScaleUtils.ScaleValue(4);
                size.Width = form.Width;
                form.Size = size;
            }
        }
        /// <summary>
        /// Requires a sited component. The form is shown modally, owned by the designer's dialog
        /// owner window, and is disposed when it closes.
        /// </summary>
        public static void ShowDialog(Form form, IComponent component) {
            IUIService uiservice = component.Site.GetService(typeof(IUIService)) as IUIService;
            using (form) {
                form.ShowDialog(BaseControlDesigner.GetDialogOwnerWindow(uiservice));
            }
        }
    }

    /// <summary>
    /// Glyph behavior that loads the component's action lists once, when it is constructed, and
    /// forwards show, hide, relocation and refresh calls to the shared manager.
    /// </summary>
    public class ComponentItemDesignerActionBehavior : System.Windows.Forms.Design.Behavior.Behavior {
        public ComponentItemDesignerActionBehavior(BehaviorService behaviorService, IComponent relatedComponent, IServiceProvider provider) {
            this.RelatedComponent = relatedComponent;
            this.BehaviorService = behaviorService;
            this.ServiceProvider = provider;
            object ui = ComponentItemDesignerActionGlyph.GetPropertyValue(BehaviorService, "DesignerActionUI");
            DesignerActionService uiSvc = (DesignerActionService)ComponentItemDesignerActionGlyph.GetField(ui, "designerActionService");
            Adorner = (Adorner)ComponentItemDesignerActionGlyph.GetField(ui, "designerActionAdorner");
            this.ActionLists = uiSvc.GetComponentActions(relatedComponent, ComponentActionsType.All);
        }
        public Adorner Adorner { get; private set; }
        public BehaviorService BehaviorService { get; private set; }
        public IComponent RelatedComponent { get; private set; }
        public IServiceProvider ServiceProvider { get; private set; }
        public DesignerActionListCollection ActionLists { get; internal set; }
        public bool IsPopupOpen {
            get {
                return ComponentSmartTagPopupManager.Current.IsPopupOpenFor(RelatedComponent);
            }
        }
        public void HideUI() {
            ComponentSmartTagPopupManager.Current.HideUI();
        }
        public void ShowUI(Glyph glyph) {
            ComponentSmartTagPopupManager.Current.ShowUI(glyph as ComponentItemDesignerActionGlyph);
        }
        /// <summary>
        /// Set by a double-click or by SetIgnoreNextMouseUp so that the next left mouse-up does not
        /// reopen the popup; every left mouse-up clears it.
        /// </summary>
        bool ignoreNextMouseUp;
        internal void SetIgnoreNextMouseUp(bool value) {
            ignoreNextMouseUp = value;
        }
        public override bool OnMouseDoubleClick(Glyph glyph, MouseButtons button, Point adornerCoordinates) {
            this.ignoreNextMouseUp = true;
            return true;
        }
        /// <summary>
        /// Claims the mouse-down only while a smart-tag popup is open, whichever component it
        /// belongs to.
        /// </summary>
        public override bool OnMouseDown(Glyph glyph, MouseButtons button, Point adornerCoordinates) {
            return ComponentSmartTagPopupManager.Current.IsPopupOpen;
        }
        /// <summary>
        /// Other buttons are consumed and do nothing. A left click first hides any open popup and
        /// then, unless a double-click came before it, shows this glyph's popup; after a
        /// double-click the method returns false. Because HideUI waits out its 300 ms guard, a
        /// quick second click on the same glyph leaves the popup open.
        /// </summary>
        public override bool OnMouseUp(Glyph glyph, MouseButtons button) {
            if (button != MouseButtons.Left)
                return true;
            bool result = true;
            if (ComponentSmartTagPopupManager.Current.IsPopupOpen) {
                HideUI();
            }
            if (!ignoreNextMouseUp)
                ShowUI(glyph);
            else
                result = false;
            ignoreNextMouseUp = false;
            return result;
        }
        public void UpdatePopupLocation(Point point) {
            ComponentSmartTagPopupManager.Current.UpdatePopupLocation(point);
        }
        public void UpdatePanelContent() {
            ComponentSmartTagPopupManager.Current.UpdatePanelContent();
        }
    }
}
