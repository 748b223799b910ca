// Stand-in for DevExpress.Utils.Extensions: extension methods on .NET types (geometry, casts, sequences, conversions,
// controls) as the design-time code calls them; and, in the root namespace, the typed GetService of a service provider.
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
        // The centre point.
        public static Point GetPivot(this Rectangle rect) { return new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2); }
        public static Point LeftTop(this Rectangle rect) { return new Point(rect.Left, rect.Top); }
        public static Point RightTop(this Rectangle rect) { return new Point(rect.Right, rect.Top); }
        public static Point LeftBottom(this Rectangle rect) { return new Point(rect.Left, rect.Bottom); }
        public static Point RightBottom(this Rectangle rect) { return new Point(rect.Right, rect.Bottom); }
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
                if (e is OutOfMemoryException || e is StackOverflowException) throw;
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
        public static float ToSingle(this string value, float defaultValue)
        {
            float result;
            return float.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out result) ? result : defaultValue;
        }

        public static T ToEnum<T>(this string value) where T : struct
        {
            return (T)Enum.Parse(typeof(T), value, true);
        }

        public static bool IsZero(this float value) { return Math.Abs(value) < 1e-6f; }
        public static bool IsZero(this double value) { return Math.Abs(value) < 1e-9; }

        public static bool TargetPropertyIs(this PropertyChangedEventArgs e, string propertyName)
        {
            return string.IsNullOrEmpty(e.PropertyName) || e.PropertyName == propertyName;
        }
    }

    public static class ControlExtensions
    {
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

        // Queues the delegate on the control's thread unless the control has no handle or is gone.
        public static bool BeginInvokeSafe(this Control control, Delegate method, params object[] args)
        {
            if (control == null || control.IsDisposed || !control.IsHandleCreated) return false;
            control.BeginInvoke(method, args);
            return true;
        }
    }
}

namespace DevExpress
{
    public static class ServiceProviderExtensions
    {
        // The service of type T, or null.
        public static T GetService<T>(this IServiceProvider provider) where T : class
        {
            return provider != null ? provider.GetService(typeof(T)) as T : null;
        }
    }
}
