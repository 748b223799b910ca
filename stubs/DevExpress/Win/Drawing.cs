// Stand-in for DevExpress (WinForms part): DevExpress.Utils.Drawing (painters, object state, animation of frames),
// DevExpress.Utils.DPI and DevExpress.Utils.Colors, as the design-time code (006) uses them. Painters draw plain
// rectangles through GDI+; the animator steps its animations on a Windows Forms timer.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;

namespace DevExpress.Utils
{
    public partial class GraphicsCache : IDisposable
    {
        readonly Dictionary<Color, SolidBrush> brushes = new Dictionary<Color, SolidBrush>();
        readonly Dictionary<(Color, int), Pen> pens = new Dictionary<(Color, int), Pen>();
        PaintEventArgs paintArgs;
        public GraphicsCache(PaintEventArgs e) : this(e.Graphics) { paintArgs = e; }
        /// <summary>The graphics and the clip they draw in.</summary>
        public PaintEventArgs PaintArgs => paintArgs ?? (paintArgs = new PaintEventArgs(Graphics, Rectangle.Round(Graphics.VisibleClipBounds)));
        public DevExpress.Utils.Paint.CachePaint Paint { get; } = new DevExpress.Utils.Paint.CachePaint();
        public SolidBrush GetSolidBrush(Color color)
        {
            if (!brushes.TryGetValue(color, out var b)) brushes[color] = b = new SolidBrush(color);
            return b;
        }
        public Pen GetPen(Color color) => GetPen(color, 1);
        public Pen GetPen(Color color, int width)
        {
            if (!pens.TryGetValue((color, width), out var p)) pens[(color, width)] = p = new Pen(color, width);
            return p;
        }
        public void FillRectangle(Color color, Rectangle bounds) => Graphics.FillRectangle(GetSolidBrush(color), bounds);
        public void FillRectangle(Brush brush, Rectangle bounds) => Graphics.FillRectangle(brush, bounds);
        public void DrawRectangle(Pen pen, Rectangle bounds) => Graphics.DrawRectangle(pen, bounds);
        public void DrawRectangle(Rectangle bounds, Color color, int thickness) => Graphics.DrawRectangle(GetPen(color, thickness), bounds);
        public void Dispose()
        {
            foreach (var b in brushes.Values) b.Dispose();
            foreach (var p in pens.Values) p.Dispose();
            brushes.Clear(); pens.Clear();
        }
    }
}

namespace DevExpress.Utils
{
    /// <summary>The screen's DPI and its ratio to 96 DPI.</summary>
    public partial class DpiProvider
    {
        public static DpiProvider Default { get; } = new DpiProvider();
        DpiProvider()
        {
            try { using (var g = Graphics.FromHwnd(IntPtr.Zero)) Dpi = g.DpiX; }
            catch (Exception e) when (e is ArgumentException || e is ExternalException || e is OutOfMemoryException) { Dpi = DPIAwareInvariants.DefaultDPI; }
        }
        public float Dpi { get; }
        public float DpiScaleFactor => Dpi / DPIAwareInvariants.DefaultDPI;
    }
}

namespace DevExpress.Utils.ScaleUtils
{
    /// <summary>The factor from 96 DPI to the screen's DPI, per axis.</summary>
    public static partial class ScaleFactor
    {
        public static float Width => DpiProvider.Default.DpiScaleFactor;
        public static float Height => DpiProvider.Default.DpiScaleFactor;
    }
}

namespace DevExpress.Utils.Controls
{
    public static partial class DXCursors
    {
        public static Cursor Hand => Cursors.Hand;
    }
    public static partial class ImageHelper
    {
        /// <summary>An image collection cut from an image strip that an assembly holds as a resource.</summary>
        public static ImageCollection CreateImageCollectionFromResources(string resourceName, System.Reflection.Assembly assembly, Size imageSize)
        {
            var collection = new ImageCollection { ImageSize = imageSize };
            using (var stream = assembly.GetManifestResourceStream(resourceName))
                if (stream != null) collection.AddImageStrip(Image.FromStream(stream));
            return collection;
        }
    }
}

namespace DevExpress.Utils.Paint
{
    /// <summary>The drawing calls of a graphics cache.</summary>
    public partial class CachePaint
    {
        public void DrawImage(Graphics graphics, Image image, Rectangle bounds) { if (image != null) graphics.DrawImage(image, bounds); }
    }
}

namespace DevExpress.Utils.Drawing
{
    public enum ObjectState { Normal = 0, Hot = 1, Pressed = 2, Disabled = 4, Selected = 8 }

    /// <summary>What a painter draws: its bounds, state and the cache it draws with.</summary>
    public partial class ObjectInfoArgs
    {
        public ObjectInfoArgs() { }
        public ObjectInfoArgs(GraphicsCache cache) { Cache = cache; }
        public GraphicsCache Cache { get; set; }
        public Graphics Graphics => Cache?.Graphics;
        public Rectangle Bounds { get; set; }
        public ObjectState State { get; set; }
    }
    /// <summary>Draws an object; the plain painter draws its border.</summary>
    public partial class ObjectPainter
    {
        public virtual void DrawObject(ObjectInfoArgs e)
        {
            if (e?.Cache != null) e.Cache.DrawRectangle(e.Cache.GetPen(SystemColors.ControlDark), e.Bounds);
        }
        public static void DrawObject(GraphicsCache cache, ObjectPainter painter, ObjectInfoArgs e)
        {
            if (painter == null || e == null) return;
            var saved = e.Cache;
            e.Cache = cache;
            try { painter.DrawObject(e); } finally { e.Cache = saved; }
        }
    }

    public static partial class DXControlPaint
    {
        /// <summary>Draws a dashed frame inside the bounds, in a colour that stands out from the back colour.</summary>
        public static void DrawDashedBorder(Graphics graphics, Rectangle bounds, Color backColor, float width)
        {
            Color c = backColor.GetBrightness() < 0.5f ? Color.White : Color.Black;
            using (var pen = new Pen(c, width) { DashStyle = DashStyle.Dash })
            {
                var r = bounds;
                r.Width -= 1; r.Height -= 1;
                if (r.Width > 0 && r.Height > 0) graphics.DrawRectangle(pen, r);
            }
        }
        public static void DrawDashedBorder(Graphics graphics, Control control, Color backColor) => DrawDashedBorder(graphics, control.ClientRectangle, backColor, 1f);
    }

    /// <summary>Installed font families by name.</summary>
    public static partial class FontFamilyCache
    {
        static Dictionary<string, FontFamily> families;
        public static bool TryGetValue(string name, out FontFamily family)
        {
            if (families == null)
            {
                families = new Dictionary<string, FontFamily>(StringComparer.OrdinalIgnoreCase);
                foreach (var f in FontFamily.Families) families[f.Name] = f;
            }
            return families.TryGetValue(name ?? "", out family);
        }
    }
}

namespace DevExpress.Utils.Drawing.Animation
{
    public enum AnimationType { Simple, Cycle }

    public interface ISupportXtraAnimation
    {
        bool CanAnimate { get; }
        Control OwnerControl { get; }
    }
    public interface IAnimatedItem
    {
        Rectangle AnimationBounds { get; }
        int AnimationInterval { get; }
        int[] AnimationIntervals { get; }
        AnimationType AnimationType { get; }
        int FramesCount { get; }
        int GetAnimationInterval(int frameIndex);
        bool IsAnimated { get; }
        void OnStart();
        void OnStop();
        object Owner { get; }
        void UpdateAnimation(BaseAnimationInfo info);
    }

    /// <summary>An animation of an object: a number of frames, one every so many ticks (100 ns).</summary>
    public abstract partial class BaseAnimationInfo
    {
        protected BaseAnimationInfo(ISupportXtraAnimation anim, object animationId, int deltaTick, int frameCount)
        {
            AnimatedObject = anim; AnimationId = animationId; DeltaTick = deltaTick; FrameCount = frameCount;
        }
        public ISupportXtraAnimation AnimatedObject { get; }
        public object AnimationId { get; }
        public int DeltaTick { get; }
        public int FrameCount { get; protected set; }
        public int CurrentFrame { get; protected internal set; }
        public bool IsFinalFrame => CurrentFrame >= FrameCount - 1;
        public abstract void FrameStep();
        internal long NextTick;
    }
    public delegate void CustomAnimationInvoker(BaseAnimationInfo animInfo);
    /// <summary>The frames of an animated image of an editor: each step calls back with the frame to show.</summary>
    public partial class EditorAnimationInfo : BaseAnimationInfo
    {
        readonly CustomAnimationInvoker invoker;
        public EditorAnimationInfo(ISupportXtraAnimation anim, object animationId, IAnimatedItem item, CustomAnimationInvoker invoker)
            : base(anim, animationId, Math.Max(1, item.AnimationInterval) * 10000, item.FramesCount)
        {
            Item = item; this.invoker = invoker;
        }
        public IAnimatedItem Item { get; }
        public override void FrameStep()
        {
            invoker?.Invoke(this);
            Item.UpdateAnimation(this);
        }
    }

    /// <summary>Runs animations: every timer tick each due animation shows its next frame; one that passed its last
    /// frame is removed.</summary>
    public partial class XtraAnimator
    {
        static readonly XtraAnimator current = new XtraAnimator();
        public static XtraAnimator Current => current;
        readonly List<BaseAnimationInfo> animations = new List<BaseAnimationInfo>();
        Timer timer;
        public int Count => animations.Count;
        public BaseAnimationInfo Get(ISupportXtraAnimation obj, object animationId) => animations.FirstOrDefault(a => a.AnimatedObject == obj && Equals(a.AnimationId, animationId));
        public void AddAnimation(BaseAnimationInfo info)
        {
            if (info == null) return;
            info.NextTick = DateTime.Now.Ticks + info.DeltaTick;
            animations.Add(info);
            if (timer == null) { timer = new Timer { Interval = 15 }; timer.Tick += (s, e) => Step(); }
            timer.Start();
        }
        public void AddEditorAnimation(object animationId, ISupportXtraAnimation anim, IAnimatedItem item, CustomAnimationInvoker invoker)
        {
            item.OnStart();
            AddAnimation(new EditorAnimationInfo(anim, animationId, item, invoker));
        }
        public static void RemoveObject(ISupportXtraAnimation obj) => current.Remove(a => a.AnimatedObject == obj);
        public static void RemoveObject(ISupportXtraAnimation obj, object animationId) => current.Remove(a => a.AnimatedObject == obj && Equals(a.AnimationId, animationId));
        void Remove(Predicate<BaseAnimationInfo> match)
        {
            foreach (var a in animations.Where(a => match(a)).ToList())
            {
                animations.Remove(a);
                (a as EditorAnimationInfo)?.Item.OnStop();
            }
            if (animations.Count == 0) timer?.Stop();
        }
        void Step()
        {
            long now = DateTime.Now.Ticks;
            foreach (var a in animations.ToList())
            {
                if (a.NextTick > now || !animations.Contains(a)) continue;
                a.NextTick = now + a.DeltaTick;
                bool last = a.IsFinalFrame;
                a.FrameStep();
                if (last) animations.Remove(a);
                else if (animations.Contains(a)) a.CurrentFrame++;
            }
            if (animations.Count == 0) timer.Stop();
        }
    }

    /// <summary>The frames and frame delays of an image (an animated GIF has several).</summary>
    public partial class AnimatedImageHelper
    {
        Image image;
        public AnimatedImageHelper(Image image) { Image = image; }
        public Image Image
        {
            get => image;
            set
            {
                image = value;
                FramesCount = 1; AnimationIntervals = new[] { 0 };
                if (image == null) return;
                try
                {
                    if (image.FrameDimensionsList.Contains(FrameDimension.Time.Guid)) FramesCount = image.GetFrameCount(FrameDimension.Time);
                    AnimationIntervals = new int[FramesCount];
                    var delays = image.PropertyIdList.Contains(0x5100) ? image.GetPropertyItem(0x5100).Value : null;
                    for (int i = 0; i < FramesCount; i++)
                        AnimationIntervals[i] = delays != null && delays.Length >= 4 * (i + 1) ? BitConverter.ToInt32(delays, 4 * i) * 10 : 100;
                }
                catch (ExternalException) { }
            }
        }
        public int FramesCount { get; private set; } = 1;
        public int[] AnimationIntervals { get; private set; } = new[] { 0 };
        public int AnimationInterval => AnimationIntervals.Length > 0 ? AnimationIntervals[0] : 0;
        public AnimationType AnimationType => AnimationType.Cycle;
        public bool IsAnimated => FramesCount > 1;
        public int GetAnimationInterval(int frameIndex) => frameIndex >= 0 && frameIndex < AnimationIntervals.Length ? AnimationIntervals[frameIndex] : AnimationInterval;
        public void UpdateAnimation(BaseAnimationInfo info) { }
    }

    public static partial class PlacementHelper
    {
        /// <summary>Places a size in a rectangle at an alignment (without scaling).</summary>
        public static Rectangle Arrange(Size size, Rectangle bounds, ContentAlignment alignment)
        {
            int a = (int)alignment, bit = 0;
            while ((a >> bit) > 1) bit++;
            int col = bit % 4, row = bit / 4;
            int x = col == 0 ? bounds.X : col == 1 ? bounds.X + (bounds.Width - size.Width) / 2 : bounds.Right - size.Width;
            int y = row == 0 ? bounds.Y : row == 1 ? bounds.Y + (bounds.Height - size.Height) / 2 : bounds.Bottom - size.Height;
            return new Rectangle(new Point(x, y), size);
        }
    }

    /// <summary>Eases a value from a start to an end: progress 0..1 gives a smooth step between them.</summary>
    public partial class SplineAnimationHelper
    {
        double start, end, tension = 1;
        public void Init(double start, double end, double tension) { this.start = start; this.end = end; this.tension = tension; }
        public double CalcSpline(double progress)
        {
            progress = Math.Max(0, Math.Min(1, progress));
            double eased = progress * progress * (3 - 2 * progress);
            double t = tension * eased + (1 - tension) * progress;
            return start + (end - start) * t;
        }
    }
}

namespace DevExpress.Utils.Drawing.Helpers
{
    /// <summary>The user32 calls of the designers. Under Mono they do nothing and answer zero.</summary>
    public static partial class NativeMethods
    {
        public const int SWP_NOSIZE = 0x0001, SWP_NOMOVE = 0x0002, SWP_NOACTIVATE = 0x0010, SWP_NOOWNERZORDER = 0x0200, SWP_NOSENDCHANGING = 0x0400;
        static bool OnWindows => Environment.OSVersion.Platform == PlatformID.Win32NT && Type.GetType("Mono.Runtime") == null;
        [DllImport("user32.dll", EntryPoint = "SetActiveWindow")] static extern IntPtr SetActiveWindow32(IntPtr hWnd);
        [DllImport("user32.dll", EntryPoint = "SetForegroundWindow")] static extern bool SetForegroundWindow32(IntPtr hWnd);
        [DllImport("user32.dll", EntryPoint = "SetWindowPos")] static extern bool SetWindowPos32(IntPtr hWnd, IntPtr after, int x, int y, int cx, int cy, int flags);
        [DllImport("user32.dll", EntryPoint = "GetFocus")] static extern IntPtr GetFocus32();
        [DllImport("user32.dll", EntryPoint = "SetFocus")] static extern IntPtr SetFocus32(IntPtr hWnd);
        public static IntPtr SetActiveWindow(IntPtr hWnd) => OnWindows ? SetActiveWindow32(hWnd) : IntPtr.Zero;
        public static bool SetForegroundWindow(IntPtr hWnd) => OnWindows && SetForegroundWindow32(hWnd);
        public static bool SetWindowPos(IntPtr hWnd, IntPtr after, int x, int y, int cx, int cy, int flags) => OnWindows && SetWindowPos32(hWnd, after, x, y, cx, cy, flags);
        public static IntPtr GetFocus() => OnWindows ? GetFocus32() : (Form.ActiveForm?.ActiveControl?.Handle ?? IntPtr.Zero);
        public static IntPtr SetFocus(IntPtr hWnd)
        {
            if (OnWindows) return SetFocus32(hWnd);
            Control.FromHandle(hWnd)?.Focus();
            return IntPtr.Zero;
        }
    }
}

namespace DevExpress.Utils.DPI
{
    public enum DpiAwarenessKind { None = 0, Unaware = 1, System = 2, SystemAware = System, PerMonitor = 3, PerMonitorAware = PerMonitor, PerMonitorV2 = 4 }

    /// <summary>A scope in which the thread runs system-DPI aware; leaving it restores the thread's awareness
    /// (nothing to switch under Mono).</summary>
    public sealed partial class ThreadDpiScope : IDisposable
    {
        ThreadDpiScope(DpiAwarenessKind kind) { Kind = kind; }
        public DpiAwarenessKind Kind { get; }
        public static ThreadDpiScope EnterSystemScope() => new ThreadDpiScope(DpiAwarenessKind.System);
        /// <summary>
        /// In this stub, neither EnterSystemScope nor Dispose changes the thread's DPI awareness,
        /// on Windows as well as under Mono. The DevExpress scope switches the thread to system
        /// awareness and restores the earlier awareness on Dispose. Code run inside this scope
        /// therefore keeps whatever awareness the process already has, and Kind only records the
        /// requested value.
        /// </summary>
        public void Dispose() { }
    }
}

namespace DevExpress.Utils.Colors
{
    public enum DXSkinColorType { Fore, Back, Border, Icon }

    public interface ISupportDXSkinColorsSerialization
    {
        bool ShouldSerialize { get; }
        string[] SuppressedLocalizableProperties { get; }
    }

    public static partial class ColorCreator
    {
        static readonly ConstructorInfo namedCtor = typeof(Color).GetConstructors(BindingFlags.NonPublic | BindingFlags.Instance)
            .FirstOrDefault(c => c.GetParameters().Select(p => p.ParameterType).SequenceEqual(new[] { typeof(long), typeof(short), typeof(string), typeof(KnownColor) }));
        /// <summary>A colour with the value of another and a name of its own (a skin colour's "@Name").</summary>
        public static Color Create(string name, Color value)
        {
            if (namedCtor == null) return Color.FromArgb(value.ToArgb());
            return (Color)namedCtor.Invoke(new object[] { (long)(uint)value.ToArgb(), (short)(0x0002 | 0x0008), name, (KnownColor)0 });
        }
    }

    /// <summary>Skin colours are named "@Name" and take their value from the active skin.</summary>
    public static partial class DXSkinColorHelper
    {
        public static bool IsDXSkinColor(Color color) => color.IsNamedColor && !color.IsKnownColor && color.Name.StartsWith("@");
        public static Color GetDXSkinColor(Color color, UserLookAndFeel lookAndFeel)
        {
            if (!IsDXSkinColor(color)) return color;
            var skin = CommonSkins.GetSkin(lookAndFeel ?? UserLookAndFeel.Default);
            var value = skin?.Colors.GetColor(color.Name) ?? Color.Empty;
            return value.IsEmpty ? color : value;
        }
    }

    /// <summary>Converts a skin colour to and from its "@Name" text, and to the code that makes it again
    /// (Color.FromName("@Name")); other colours as ColorConverter does.</summary>
    public partial class DXSkinColorConverter : ColorConverter
    {
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string s && s.Trim().StartsWith("@")) return Color.FromName(s.Trim());
            return base.ConvertFrom(context, culture, value);
        }
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value is Color c && DXSkinColorHelper.IsDXSkinColor(c)) return c.Name;
            if (destinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor) && value is Color skin && DXSkinColorHelper.IsDXSkinColor(skin))
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(typeof(Color).GetMethod("FromName"), new object[] { skin.Name });
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}

namespace DevExpress.Drawing
{
    /// <summary>An image of the drawing layer: a GDI+ image.</summary>
    public partial class DXImage
    {
        public DXImage(Image image) { Image = image; }
        public Image Image { get; }
        public Size Size => Image?.Size ?? Size.Empty;
    }
}
