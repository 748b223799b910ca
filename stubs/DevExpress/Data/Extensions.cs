// Stand-in for DevExpress.Utils.Extensions: extension methods on .NET types (geometry, casts, sequences, conversions,
// controls and their data bindings, editor contexts) as the design-time code calls them; in DevExpress.Utils, the corners
// of a rectangle; and, in the root namespace, the typed GetService of a service provider.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace DevExpress.Utils.Extensions
{
    public static class PointExtensions
    {
        public static Point WithOffset(this Point point, Point offset) { return new Point(point.X + offset.X, point.Y + offset.Y); }
        public static Point WithOffset(this Point point, int dx, int dy) { return new Point(point.X + dx, point.Y + dy); }
        public static Point Invert(this Point point) { return new Point(-point.X, -point.Y); }
        public static Rectangle CreateRect(this Point point, Size size) { return new Rectangle(point, size); }
    }

    public static class RectangleExtensions
    {
        public static Rectangle WithOffset(this Rectangle rect, Point offset) { return new Rectangle(rect.X + offset.X, rect.Y + offset.Y, rect.Width, rect.Height); }
        public static Rectangle WithOffset(this Rectangle rect, int dx, int dy) { return new Rectangle(rect.X + dx, rect.Y + dy, rect.Width, rect.Height); }
        public static Rectangle WithInflate(this Rectangle rect, int dx, int dy) { return Rectangle.Inflate(rect, dx, dy); }
        // The band of the given width (height) just inside each edge.
        public static Rectangle LeftBoundRect(this Rectangle rect, int size) { return new Rectangle(rect.Left, rect.Top, Math.Min(size, rect.Width), rect.Height); }
        public static Rectangle RightBoundRect(this Rectangle rect, int size) { int w = Math.Min(size, rect.Width); return new Rectangle(rect.Right - w, rect.Top, w, rect.Height); }
        public static Rectangle TopBoundRect(this Rectangle rect, int size) { return new Rectangle(rect.Left, rect.Top, rect.Width, Math.Min(size, rect.Height)); }
        public static Rectangle BottomBoundRect(this Rectangle rect, int size) { int h = Math.Min(size, rect.Height); return new Rectangle(rect.Left, rect.Bottom - h, rect.Width, h); }
        // The rectangle less the padding on each side.
        public static Rectangle ApplyPadding(this Rectangle rect, Padding padding)
        {
            return new Rectangle(rect.X + padding.Left, rect.Y + padding.Top, Math.Max(0, rect.Width - padding.Horizontal), Math.Max(0, rect.Height - padding.Vertical));
        }
    }

    public static class SizeExtensions
    {
        public static Size Scale(this Size size, double factor)
        {
            return new Size((int)Math.Round(size.Width * factor), (int)Math.Round(size.Height * factor));
        }
    }

    public static class ObjectExtensions
    {
        public static T CastTo<T>(this object obj) { return (T)obj; }
        public static IEnumerable<T> Yield<T>(this T item) { yield return item; }
        public static T[] YieldArray<T>(this T item) { return new[] { item }; }
        // The selector's result for the object, or the fallback when the object is null.
        public static TResult Return<T, TResult>(this T obj, Func<T, TResult> selector, TResult fallback) where T : class
        {
            return obj == null ? fallback : selector(obj);
        }
        // Runs the action on the lazy value only when it was made.
        public static void DoIfValueCreated<T>(this Lazy<T> lazy, Action<T> action)
        {
            if (lazy != null && lazy.IsValueCreated) action(lazy.Value);
        }

        // The getter's result, or defaultValue when the object is null or the getter throws.
        public static TResult GetValueSafe<T, TResult>(this T obj, Func<T, TResult> getter, TResult defaultValue)
        {
            if (obj == null) return defaultValue;
            try
            {
                return getter(obj);
            }
            catch (Exception e)
            {
                if (DevExpress.Data.Internal.ProjectUtilities.IsCriticalException(e)) throw;
                return defaultValue;
            }
        }

        // Runs the action with the argument later, on the current thread's message loop (at once when there is none).
        public static void BeginInvoke<T>(this object target, Action<T> action, T argument)
        {
            var context = SynchronizationContext.Current;
            if (context != null) context.Post(s => action((T)s), argument);
            else action(argument);
        }
    }

    public static class EnumerableExtensions
    {
        public static void ForEach<T>(this IEnumerable<T> items, Action<T> action)
        {
            foreach (T item in items.ToArray()) action(item);
        }

        // Removes the items the predicate matches.
        public static void Remove<T>(this IList<T> list, Func<T, bool> match)
        {
            for (int i = list.Count - 1; i >= 0; i--)
                if (match(list[i])) list.RemoveAt(i);
        }

        public static void Fill<T>(this Queue<T> queue, IEnumerable items)
        {
            if (items == null) return;
            foreach (object item in items) queue.Enqueue((T)item);
        }

        // The items and, depth first, their descendants.
        public static IEnumerable<T> Flatten<T>(this IEnumerable<T> items, Func<T, IEnumerable<T>> children)
        {
            foreach (T item in items)
            {
                yield return item;
                var nested = children(item);
                if (nested != null)
                    foreach (T child in nested.Flatten(children)) yield return child;
            }
        }

        // The selector's value of the first item that matches, or the default.
        public static TResult Find<T, TResult>(this IEnumerable<T> items, Func<T, bool> match, Func<T, TResult> selector)
        {
            foreach (T item in items)
                if (match(item)) return selector(item);
            return default(TResult);
        }
    }

    public static class ConversionExtensions
    {
        public static bool IsZero(this float value) { return Math.Abs(value) < 1e-6f; }
        public static bool IsZero(this double value) { return Math.Abs(value) < 1e-9; }

        public static bool TargetPropertyIs(this PropertyChangedEventArgs e, string propertyName)
        {
            return string.IsNullOrEmpty(e.PropertyName) || e.PropertyName == propertyName;
        }
    }

    public static class ControlExtensions
    {
        // Binds the control's property to the data source's member, updated as either changes. Each handler converts
        // the values it is asked for (it checks ConvertEventArgs.DesiredType), so both take part in either direction.
        public static Binding Bind(this Control control, object dataSource, string propertyName, string dataMember,
            ConvertEventHandler parse = null, ConvertEventHandler format = null)
        {
            // What the binding puts into the control is not written back (as under .NET; Mono's binding would): the
            // control's changes reach the data source only outside the binding's own reads.
            var binding = new Binding(propertyName, dataSource, dataMember, true, DataSourceUpdateMode.Never);
            // A member of a reference type takes null for an empty value, as the framework's binding gives it (Mono's gives DBNull).
            var member = TypeDescriptor.GetProperties(dataSource)[dataMember];
            if (member != null && !member.PropertyType.IsValueType) binding.DataSourceNullValue = null;
            foreach (var handler in new[] { parse, format })
                if (handler != null) { binding.Parse += handler; binding.Format += handler; }
            control.DataBindings.Add(binding);
            binding.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged;
            // A data source that tells of its changes (INotifyPropertyChanged) is read again when the member changes.
            var notify = dataSource as INotifyPropertyChanged;
            if (notify != null)
                notify.PropertyChanged += (s, e) =>
                {
                    if ((!string.IsNullOrEmpty(e.PropertyName) && e.PropertyName != dataMember) || !binding.IsBinding) return;
                    binding.DataSourceUpdateMode = DataSourceUpdateMode.Never;
                    try { binding.ReadValue(); }
                    finally { binding.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged; }
                };
            return binding;
        }

        // The controls below the control, down to depth levels.
        public static IEnumerable<Control> CollectControls(this Control control, int depth)
        {
            if (depth <= 0) yield break;
            foreach (Control child in control.Controls)
            {
                yield return child;
                foreach (Control nested in child.CollectControls(depth - 1)) yield return nested;
            }
        }

        // Whether the control holds the other one (at any depth).
        public static bool IsParentOf(this Control control, Control child)
        {
            for (var c = child?.Parent; c != null; c = c.Parent)
                if (c == control) return true;
            return false;
        }

        // Queues the delegate on the control's thread unless the control has no handle or is gone.
        public static bool BeginInvokeSafe(this Control control, Delegate method, params object[] args)
        {
            if (control == null || control.IsDisposed || !control.IsHandleCreated) return false;
            control.BeginInvoke(method, args);
            return true;
        }
    }
}

namespace DevExpress.Utils
{
    // The centre and corners of a rectangle.
    public static class RectangleCornerExtensions
    {
        public static Point GetPivot(this Rectangle rect) { return new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2); }
        public static Point LeftTop(this Rectangle rect) { return new Point(rect.Left, rect.Top); }
        public static Point RightTop(this Rectangle rect) { return new Point(rect.Right, rect.Top); }
        public static Point LeftBottom(this Rectangle rect) { return new Point(rect.Left, rect.Bottom); }
        public static Point RightBottom(this Rectangle rect) { return new Point(rect.Right, rect.Bottom); }
    }
}

namespace DevExpress
{
    public static class ServiceProviderExtensions
    {
        // The service of type T, or null.
        public static T GetService<T>(this IServiceProvider provider) where T : class
        {
            return DevExpress.Utils.Extensions.DesignExtensions.GetService<T>(provider);
        }
    }
}

namespace DevExpress.Utils.Extensions
{
    public static class DesignExtensions
    {
        // The service of type T, or null.
        public static T GetService<T>(this IServiceProvider provider) where T : class
        {
            return provider != null ? provider.GetService(typeof(T)) as T : null;
        }
        // The component a property editor works on: the context's instance (the first one when several are selected)
        // when it is a component, else null.
        public static IComponent GetComponent(this ITypeDescriptorContext context)
        {
            var instance = context?.Instance;
            return instance as IComponent ?? (instance as object[])?.OfType<IComponent>().FirstOrDefault();
        }
    }

    public enum EditFormDragKind { None, MoveItem, RemoveItem }

    // The receiver of a drag started over a control: where the drag object would drop, the cursor to show, and the drop.
    public interface IXtraDragControllerClient<TDragObject>
    {
        void CalcDragObject(Point point, TDragObject dragObject);
        void GiveFeedback(TDragObject dragObject);
        bool AllowDragDrop(TDragObject dragObject);
        void DoDragDrop(TDragObject dragObject);
    }

    // Drags an object over a control with the mouse: DoDragDrop starts the drag, mouse moves ask the client where it is,
    // releasing the button drops it when the client allows.
    public class XtraDragController<TControl, TDragObject> where TControl : Control where TDragObject : class, new()
    {
        readonly IXtraDragControllerClient<TDragObject> client;
        TDragObject dragObject;

        public XtraDragController(TControl control, IXtraDragControllerClient<TDragObject> client)
        {
            DragControl = control;
            this.client = client;
        }

        public TControl DragControl { get; private set; }
        public bool IsInDragging { get { return dragObject != null; } }

        public void DoDragDrop(TDragObject dragObject)
        {
            this.dragObject = dragObject ?? new TDragObject();
            DragControl.Capture = true;
            Update(System.Windows.Forms.Control.MousePosition);
        }

        protected bool IsDragDropAllowed()
        {
            return IsInDragging && client.AllowDragDrop(dragObject);
        }

        void Update(Point screenPoint)
        {
            client.CalcDragObject(DragControl.PointToClient(screenPoint), dragObject);
            client.GiveFeedback(dragObject);
            InvalidateControls();
        }

        public void OnMouseDown(MouseEventArgs e) { }

        public void OnMouseMove(MouseEventArgs e)
        {
            if (IsInDragging) Update(DragControl.PointToScreen(e.Location));
        }

        public void OnMouseUp(MouseEventArgs e)
        {
            if (!IsInDragging) return;
            var dropped = dragObject;
            try
            {
                if (client.AllowDragDrop(dropped)) client.DoDragDrop(dropped);
            }
            finally
            {
                dragObject = null;
                DragControl.Capture = false;
                InvalidateControls();
            }
        }

        protected virtual void InvalidateControls()
        {
            DragControl.Invalidate();
        }
    }

    // Decides when a press over a draggable element becomes a drag: once the mouse moves past the system drag size.
    public interface IStartDragControllerClient<THitInfo>
    {
        bool IsDraggableElement(Point point);
        THitInfo CalcHitInfo(Point point);
        void DoStartDragging(THitInfo hitInfo);
    }

    public class StartDragController<THitInfo> where THitInfo : class
    {
        readonly IStartDragControllerClient<THitInfo> client;
        THitInfo pressedHitInfo;
        Rectangle dragStartBounds;

        public StartDragController(IStartDragControllerClient<THitInfo> client)
        {
            this.client = client;
        }

        public void OnMouseDown(MouseEventArgs e)
        {
            pressedHitInfo = null;
            if (e.Button != MouseButtons.Left || !client.IsDraggableElement(e.Location)) return;
            pressedHitInfo = client.CalcHitInfo(e.Location);
            Size dragSize = SystemInformation.DragSize;
            dragStartBounds = new Rectangle(e.X - dragSize.Width / 2, e.Y - dragSize.Height / 2, dragSize.Width, dragSize.Height);
        }

        public void OnMouseMove(MouseEventArgs e)
        {
            if (pressedHitInfo == null || e.Button != MouseButtons.Left || dragStartBounds.Contains(e.Location)) return;
            var hitInfo = pressedHitInfo;
            pressedHitInfo = null;
            client.DoStartDragging(hitInfo);
        }

        public void OnMouseUp(MouseEventArgs e)
        {
            pressedHitInfo = null;
        }
    }

    // The drag of the image collection editor as its form asks it.
    public interface IEditFormDragController
    {
        bool IsOverGridCell(int rowHandle, DevExpress.XtraGrid.Columns.GridColumn column);
        bool IsDragDropAllowed { get; }
        bool IsInDragging { get; }
    }
}
