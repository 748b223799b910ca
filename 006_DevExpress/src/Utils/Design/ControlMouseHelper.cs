/*
 * Raises a control's protected mouse handlers from outside the control. It binds delegates to
 * Control's non-public OnMouse* methods through reflection and caches each one in a static field
 * on first use. Button-carrying events can first be routed down to the deepest visible, enabled,
 * non-transparent child under the cursor, with the location rebased into that child's client
 * coordinates. Enter and leave always go to the root control as given. If a handler method can't
 * be found, the call does nothing.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
    public static class ControlMouseHelper {
        /// <summary>
        /// Open-instance delegate caches, one per handler, shared by every caller; each stays null
        /// until EnsureMethod first binds it.
        /// </summary>
        static Action<Control, EventArgs> mouseEnter;
        static Action<Control, EventArgs> mouseLeave;
        static Action<Control, MouseEventArgs> mouseMove;
        static Action<Control, MouseEventArgs> mouseDown;
        static Action<Control, MouseEventArgs> mouseDoubleClick;
        static Action<Control, MouseEventArgs> mouseUp;
        public static void InvokeMouseEnter(Control rootControl) {
            if(rootControl == null) return;
            var method = EnsureMethod(ref mouseEnter, "OnMouseEnter");
            method?.Invoke(rootControl, EventArgs.Empty);
        }
        public static void InvokeMouseLeave(Control rootControl) {
            if(rootControl == null) return;
            var method = EnsureMethod(ref mouseLeave, "OnMouseLeave");
            method?.Invoke(rootControl, EventArgs.Empty);
        }
        public static void InvokeMouseMove(Control rootControl, MouseEventArgs e, bool allowPassMouseEventsToChildControls = true) {
            InvokeMouseEventCore(rootControl, e, allowPassMouseEventsToChildControls, ref mouseMove, "OnMouseMove");
        }
        public static void InvokeMouseDown(Control rootControl, MouseEventArgs e, bool allowPassMouseEventsToChildControls = true) {
            InvokeMouseEventCore(rootControl, e, allowPassMouseEventsToChildControls, ref mouseDown, "OnMouseDown");
        }
        public static void InvokeMouseDoubleClick(Control rootControl, MouseEventArgs e, bool allowPassMouseEventsToChildControls = true) {
            InvokeMouseEventCore(rootControl, e, allowPassMouseEventsToChildControls, ref mouseDoubleClick, "OnMouseDoubleClick");
        }
        public static void InvokeMouseUp(Control rootControl, MouseEventArgs e, bool allowPassMouseEventsToChildControls = true) {
            InvokeMouseEventCore(rootControl, e, allowPassMouseEventsToChildControls, ref mouseUp, "OnMouseUp");
        }
        static void InvokeMouseEventCore(Control rootControl, MouseEventArgs e, bool allowPassMouseEventsToChildControls, ref Action<Control, MouseEventArgs> method, string methodName) {
            if(rootControl == null) return;
            // With routing off the root itself receives the event, so TranslateLocation hands back
            // the original args unchanged.
            var control = allowPassMouseEventsToChildControls ? GetControl(rootControl, e) : rootControl;
            var eTranslated = TranslateLocation(rootControl, control, e);
            var m = EnsureMethod(ref method, methodName);
            m?.Invoke(control, eTranslated);
        }
        /// <summary>
        /// Descends one level per call and stops at a control with no children, or where no
        /// qualifying child lies under the point or that child has no handle yet. The point is
        /// re-expressed through screen coordinates at each step: a root at screen (100,100) with
        /// point (30,40) gives (130,140), which a child at screen (120,120) sees as (10,20).
        /// </summary>
        internal static Control FindChild(Control control, Point point) {
            if(control == null) return null; if(!control.HasChildren) return control;
            var child = control.GetChildAtPoint(point, GetChildAtPointSkip.Invisible | GetChildAtPointSkip.Disabled | GetChildAtPointSkip.Transparent);
            if(child == null || !child.IsHandleCreated) return control;
            return FindChild(child, child.PointToClient(control.PointToScreen(point)));
        }
        internal static Control GetControl(Control rootControl, MouseEventArgs e) {
            Control control = FindChild(rootControl, e.Location);
            // FindChild returns null only for a null root, so this fallback keeps the result
            // non-null.
            if(control == null) return rootControl;
            return control;
        }
        static MouseEventArgs TranslateLocation(Control rootControl, Control control, MouseEventArgs e) {
            if(control == rootControl) return e;
            // Going through screen coordinates works at any nesting depth, not just for direct
            // children.
            Point p = control.PointToClient(rootControl.PointToScreen(e.Location)); 
            return new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
        }
        public static bool CanHandleMsg(Control ctrl, Message msg) {
            // IsHandleCreated is tested first so that reading Handle does not force a window to be
            // created for a control that has none yet.
            return ctrl.IsHandleCreated && msg.HWnd == ctrl.Handle;
        }

        private static TDelegate EnsureMethod<TDelegate>(ref TDelegate delegateRef, string methodName) where TDelegate : class {
            if(delegateRef == null) {
                var methodInfo = typeof(Control).GetMethod(methodName, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.InvokeMethod);
                if(methodInfo != null) {
                    // The delegate's first parameter receives the instance, so one cached delegate
                    // serves every Control; a signature mismatch makes CreateDelegate throw rather
                    // than return null.
                    delegateRef = methodInfo.CreateDelegate(typeof(TDelegate)) as TDelegate;
                }
            }
            return delegateRef;
        }
    }
}
