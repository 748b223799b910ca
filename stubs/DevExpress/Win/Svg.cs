// Stand-in for DevExpress (WinForms part): DevExpress.Utils.Svg (SVG images, palettes), as the VB parts and the
// design-time code (006) use it. An SvgImage keeps the file's text, reads its size from the root element and renders
// a plain bitmap of its basic shapes (rect, circle, ellipse, line, polyline, polygon, path) in their fill colours;
// no other SVG feature is drawn.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using DevExpress.Skins;
using DevExpress.Utils.Design;
using DevExpress.Utils.Drawing;

namespace DevExpress.Utils.Design
{
    /// <summary>The colours an SVG image is drawn with: a style (class) name of the image maps to a colour.</summary>
    public interface ISvgPaletteProvider
    {
        Color GetColorByStyleName(string styleName, Color defaultColor);
    }
}

namespace DevExpress.Utils.Svg
{
    public enum SvgImageRenderingMode { Default, HighQuality, HighSpeed, GDIPlus }

    /// <summary>A vector image: the SVG text as read, its size and a plain renderer.</summary>
    public partial class SvgImage
    {
        readonly string text;
        public SvgImage() : this("<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"16\" height=\"16\"/>") { }
        SvgImage(string text)
        {
            this.text = text;
            Root = XDocument.Parse(text).Root;
            if (Root == null || Root.Name.LocalName != "svg") throw new FormatException("The data is not an SVG image.");
            var box = Numbers(Attr(Root, "viewBox"));
            Width = Length(Attr(Root, "width")) ?? (box.Count == 4 ? box[2] : 16);
            Height = Length(Attr(Root, "height")) ?? (box.Count == 4 ? box[3] : 16);
            ViewBox = box.Count == 4 ? new RectangleF((float)box[0], (float)box[1], (float)box[2], (float)box[3]) : new RectangleF(0, 0, (float)Width, (float)Height);
        }
        internal XElement Root { get; }
        public double Width { get; }
        public double Height { get; }
        public RectangleF ViewBox { get; }
        public Size Size => new Size((int)Math.Ceiling(Width), (int)Math.Ceiling(Height));
        public string Text => text;

        public static SvgImage FromFile(string path) => new SvgImage(File.ReadAllText(path));
        /// <summary>An SVG image read from a stream (as a resource file's image is created).</summary>
        public SvgImage(Stream stream) : this(new StreamReader(stream, Encoding.UTF8, true, 4096, true).ReadToEnd()) { }
        public static SvgImage FromStream(Stream stream) => new SvgImage(stream);
        /// <summary>An SVG image from the bytes of its file (as resources hold it).</summary>
        public static implicit operator SvgImage(byte[] data) => data == null ? null : FromStream(new MemoryStream(data));
        public void Save(string path) => File.WriteAllText(path, text);
        public void Save(Stream stream)
        {
            var bytes = Encoding.UTF8.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }
        public SvgImage Clone() => new SvgImage(text);
        public override bool Equals(object obj) => obj is SvgImage other && other.text == text;
        public override int GetHashCode() => text.GetHashCode();

        public Image Render() => Render(null, null, DefaultBoolean.Default, DefaultBoolean.Default);
        public Image Render(ISvgPaletteProvider palette) => Render(null, palette, DefaultBoolean.Default, DefaultBoolean.Default);
        /// <summary>Draws the image into a bitmap of the given size (its own size where none is given).</summary>
        public Image Render(Size? size, ISvgPaletteProvider palette, DefaultBoolean highQuality = DefaultBoolean.Default, DefaultBoolean useSvgSize = DefaultBoolean.Default)
        {
            var s = size ?? Size;
            var bmp = new Bitmap(Math.Max(1, s.Width), Math.Max(1, s.Height));
            using (var g = Graphics.FromImage(bmp))
            {
                g.SmoothingMode = highQuality == DefaultBoolean.False ? SmoothingMode.HighSpeed : SmoothingMode.AntiAlias;
                if (ViewBox.Width > 0 && ViewBox.Height > 0) g.ScaleTransform(bmp.Width / ViewBox.Width, bmp.Height / ViewBox.Height);
                g.TranslateTransform(-ViewBox.X, -ViewBox.Y);
                new SvgPainter(this, palette).Draw(g, Root, Color.Black);
            }
            return bmp;
        }

        internal static string Attr(XElement e, string name) => (string)e.Attribute(name);
        internal static double? Length(string value)
        {
            if (string.IsNullOrWhiteSpace(value) || value.Contains("%")) return null;
            var n = Numbers(value);
            return n.Count > 0 ? n[0] : (double?)null;
        }
        internal static List<double> Numbers(string value)
        {
            var list = new List<double>();
            if (value == null) return list;
            foreach (Match m in Regex.Matches(value, @"[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?"))
                list.Add(double.Parse(m.Value, CultureInfo.InvariantCulture));
            return list;
        }
    }

    /// <summary>Draws the basic shapes of an SVG element tree in their fill (or stroke) colours.</summary>
    sealed class SvgPainter
    {
        readonly ISvgPaletteProvider palette;
        readonly Dictionary<string, string> classFills = new Dictionary<string, string>();
        public SvgPainter(SvgImage image, ISvgPaletteProvider palette)
        {
            this.palette = palette;
            foreach (var style in image.Root.Descendants().Where(e => e.Name.LocalName == "style"))
                foreach (Match m in Regex.Matches(style.Value, @"\.([\w-]+)\s*\{([^}]*)\}"))
                {
                    var fill = Regex.Match(m.Groups[2].Value, @"fill\s*:\s*([^;]+)");
                    if (fill.Success) classFills[m.Groups[1].Value] = fill.Groups[1].Value.Trim();
                }
        }
        public void Draw(Graphics g, XElement e, Color inherited)
        {
            var state = g.Save();
            ApplyTransform(g, SvgImage.Attr(e, "transform"));
            string cls = SvgImage.Attr(e, "class");
            string fillText = Style(e, "fill") ?? (cls != null && classFills.TryGetValue(cls.Split(' ')[0], out var f) ? f : null);
            Color fill = fillText == null ? inherited : ParseColor(fillText);
            if (cls != null && palette != null && !fill.IsEmpty) fill = palette.GetColorByStyleName(cls.Split(' ')[0], fill);
            string strokeText = Style(e, "stroke");
            Color stroke = strokeText == null ? Color.Empty : ParseColor(strokeText);
            using (var path = Shape(e))
            {
                if (path != null)
                {
                    if (!fill.IsEmpty) using (var b = new SolidBrush(fill)) g.FillPath(b, path);
                    if (!stroke.IsEmpty) using (var p = new Pen(stroke, (float)(SvgImage.Length(Style(e, "stroke-width")) ?? 1))) g.DrawPath(p, path);
                }
            }
            string name = e.Name.LocalName;
            if (name == "svg" || name == "g")
                foreach (var child in e.Elements()) Draw(g, child, fill);
            g.Restore(state);
        }
        static string Style(XElement e, string name)
        {
            var style = SvgImage.Attr(e, "style");
            if (style != null)
            {
                var m = Regex.Match(style, @"(^|;)\s*" + name + @"\s*:\s*([^;]+)");
                if (m.Success) return m.Groups[2].Value.Trim();
            }
            return SvgImage.Attr(e, name);
        }
        static Color ParseColor(string text)
        {
            text = text.Trim();
            // A fill or stroke given as a url() reference, such as a gradient, counts as no colour
            // in this stub, so the shape is not painted with it; DevExpress draws gradient fills.
            if (text == "none" || text == "transparent" || text.StartsWith("url(")) return Color.Empty;
            if (text.StartsWith("#"))
            {
                var h = text.Substring(1);
                if (h.Length == 3) h = string.Concat(h.Select(c => new string(c, 2)));
                return int.TryParse(h, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out var v) ? Color.FromArgb(255, Color.FromArgb(v)) : Color.Black;
            }
            var rgb = Regex.Match(text, @"rgb\(\s*(\d+)\s*,\s*(\d+)\s*,\s*(\d+)");
            if (rgb.Success) return Color.FromArgb(int.Parse(rgb.Groups[1].Value), int.Parse(rgb.Groups[2].Value), int.Parse(rgb.Groups[3].Value));
            var named = Color.FromName(text);
            return named.IsKnownColor ? named : Color.Black;
        }
        static void ApplyTransform(Graphics g, string transform)
        {
            if (string.IsNullOrEmpty(transform)) return;
            foreach (Match m in Regex.Matches(transform, @"(\w+)\s*\(([^)]*)\)"))
            {
                var n = SvgImage.Numbers(m.Groups[2].Value).Select(d => (float)d).ToList();
                switch (m.Groups[1].Value)
                {
                    case "translate": if (n.Count > 0) g.TranslateTransform(n[0], n.Count > 1 ? n[1] : 0); break;
                    case "scale": if (n.Count > 0) g.ScaleTransform(n[0], n.Count > 1 ? n[1] : n[0]); break;
                    case "rotate": if (n.Count > 0) g.RotateTransform(n[0]); break;
                    case "matrix": if (n.Count == 6) g.MultiplyTransform(new Matrix(n[0], n[1], n[2], n[3], n[4], n[5])); break;
                }
            }
        }
        static float A(XElement e, string name) => (float)(SvgImage.Length(SvgImage.Attr(e, name)) ?? 0);
        static GraphicsPath Shape(XElement e)
        {
            var path = new GraphicsPath();
            switch (e.Name.LocalName)
            {
                case "rect": path.AddRectangle(new RectangleF(A(e, "x"), A(e, "y"), A(e, "width"), A(e, "height"))); break;
                case "circle": { float r = A(e, "r"); path.AddEllipse(A(e, "cx") - r, A(e, "cy") - r, 2 * r, 2 * r); break; }
                case "ellipse": { float rx = A(e, "rx"), ry = A(e, "ry"); path.AddEllipse(A(e, "cx") - rx, A(e, "cy") - ry, 2 * rx, 2 * ry); break; }
                case "line": path.AddLine(A(e, "x1"), A(e, "y1"), A(e, "x2"), A(e, "y2")); break;
                case "polyline":
                case "polygon":
                    {
                        var n = SvgImage.Numbers(SvgImage.Attr(e, "points"));
                        var pts = Enumerable.Range(0, n.Count / 2).Select(i => new PointF((float)n[2 * i], (float)n[2 * i + 1])).ToArray();
                        if (pts.Length > 1) { path.AddLines(pts); if (e.Name.LocalName == "polygon") path.CloseFigure(); }
                        break;
                    }
                case "path": AddPathData(path, SvgImage.Attr(e, "d") ?? ""); break;
                default: path.Dispose(); return null;
            }
            return path;
        }
        /// <summary>Path data: moves, lines, cubic and quadratic curves and closes; an arc is drawn as a line to its end.</summary>
        static void AddPathData(GraphicsPath path, string d)
        {
            var tokens = Regex.Matches(d, @"[A-Za-z]|[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?").Cast<Match>().Select(m => m.Value).ToList();
            int i = 0; char cmd = 'M';
            PointF cur = PointF.Empty, start = PointF.Empty, ctrl = PointF.Empty;
            float Next() => i < tokens.Count ? float.Parse(tokens[i++], CultureInfo.InvariantCulture) : 0;
            bool HasNumber() => i < tokens.Count && !char.IsLetter(tokens[i][0]);
            while (i < tokens.Count)
            {
                if (char.IsLetter(tokens[i][0])) cmd = tokens[i++][0];
                bool rel = char.IsLower(cmd);
                PointF P(float x, float y) => rel ? new PointF(cur.X + x, cur.Y + y) : new PointF(x, y);
                switch (char.ToUpper(cmd))
                {
                    case 'M': cur = start = P(Next(), Next()); path.StartFigure(); cmd = rel ? 'l' : 'L'; break;
                    case 'L': { var p = P(Next(), Next()); path.AddLine(cur, p); cur = p; break; }
                    case 'H': { float x = Next(); var p = new PointF(rel ? cur.X + x : x, cur.Y); path.AddLine(cur, p); cur = p; break; }
                    case 'V': { float y = Next(); var p = new PointF(cur.X, rel ? cur.Y + y : y); path.AddLine(cur, p); cur = p; break; }
                    case 'C': { var c1 = P(Next(), Next()); var c2 = P(Next(), Next()); var p = P(Next(), Next()); path.AddBezier(cur, c1, c2, p); ctrl = c2; cur = p; break; }
                    case 'S': { var c1 = new PointF(2 * cur.X - ctrl.X, 2 * cur.Y - ctrl.Y); var c2 = P(Next(), Next()); var p = P(Next(), Next()); path.AddBezier(cur, c1, c2, p); ctrl = c2; cur = p; break; }
                    case 'Q': { var q = P(Next(), Next()); var p = P(Next(), Next()); path.AddBezier(cur, new PointF(cur.X + 2f / 3 * (q.X - cur.X), cur.Y + 2f / 3 * (q.Y - cur.Y)), new PointF(p.X + 2f / 3 * (q.X - p.X), p.Y + 2f / 3 * (q.Y - p.Y)), p); ctrl = q; cur = p; break; }
                    // A smooth quadratic segment (T) is drawn in this stub as a straight line to
                    // its end point, whereas DevExpress, following SVG, draws it as a curve whose
                    // control point mirrors the previous one.
                    case 'T': { var p = P(Next(), Next()); path.AddLine(cur, p); cur = p; break; }
                    case 'A': { Next(); Next(); Next(); Next(); Next(); var p = P(Next(), Next()); path.AddLine(cur, p); cur = p; break; }
                    case 'Z': path.CloseFigure(); cur = start; break;
                    default: i++; break;
                }
                if (char.ToUpper(cmd) == 'Z' && HasNumber()) cmd = 'L';
            }
        }
    }

    /// <summary>An SVG image as a bitmap source: renders its image at a size.</summary>
    public partial class SvgBitmap
    {
        public SvgBitmap(SvgImage image) { SvgImage = image; }
        public SvgImage SvgImage { get; }
        public Size Size => SvgImage?.Size ?? Size.Empty;
        public static SvgBitmap FromFile(string path) => new SvgBitmap(SvgImage.FromFile(path));
        public static SvgBitmap FromStream(Stream stream) => new SvgBitmap(SvgImage.FromStream(stream));
        public Image Render(ISvgPaletteProvider palette) => SvgImage?.Render(palette);
        public Image Render(Size? size, ISvgPaletteProvider palette, DefaultBoolean highQuality = DefaultBoolean.Default, DefaultBoolean useSvgSize = DefaultBoolean.Default) => SvgImage?.Render(size, palette, highQuality, useSvgSize);
    }

    /// <summary>The key of a palette of a skin: its index and name (two keys of one name are one palette).</summary>
    public partial class SvgPaletteKey
    {
        public SvgPaletteKey(int index, string name) { Index = index; Name = name; }
        public int Index { get; }
        public string Name { get; }
        public override bool Equals(object obj) => obj is SvgPaletteKey k && k.Name == Name;
        public override int GetHashCode() => (Name ?? "").GetHashCode();
        public override string ToString() => Name;
    }
    /// <summary>The key of a palette the user made for a skin.</summary>
    public partial class SvgCustomPaletteKey : SvgPaletteKey
    {
        public SvgCustomPaletteKey(int index, string name, string skinName) : base(index, name) { SkinName = skinName; }
        public string SkinName { get; }
        public override bool Equals(object obj) => obj is SvgCustomPaletteKey k && k.Name == Name && k.SkinName == SkinName;
        public override int GetHashCode() => base.GetHashCode() ^ (SkinName ?? "").GetHashCode();
    }
    /// <summary>The custom palettes of skins (as the application's settings keep them): each palette's colours by
    /// palette name and skin. Written to XML as &lt;Palette Name= SkinName=&gt; elements of &lt;Color Name= Value=&gt;.</summary>
    public partial class CustomPaletteCollection : System.Xml.Serialization.IXmlSerializable
    {
        public Dictionary<SvgCustomPaletteKey, SvgPalette> Palettes { get; } = new Dictionary<SvgCustomPaletteKey, SvgPalette>();
        System.Xml.Schema.XmlSchema System.Xml.Serialization.IXmlSerializable.GetSchema() => null;
        void System.Xml.Serialization.IXmlSerializable.WriteXml(System.Xml.XmlWriter writer)
        {
            foreach (var entry in Palettes)
            {
                writer.WriteStartElement("Palette");
                writer.WriteAttributeString("Name", entry.Key.Name ?? "");
                writer.WriteAttributeString("SkinName", entry.Key.SkinName ?? "");
                foreach (var color in entry.Value.Colors)
                {
                    writer.WriteStartElement("Color");
                    writer.WriteAttributeString("Name", color.Name);
                    writer.WriteAttributeString("Value", ColorTranslator.ToHtml(color.Value));
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
            }
        }
        void System.Xml.Serialization.IXmlSerializable.ReadXml(System.Xml.XmlReader reader)
        {
            var root = (XElement)XNode.ReadFrom(reader);
            foreach (var element in root.Elements("Palette"))
            {
                var palette = new SvgPalette();
                foreach (var color in element.Elements("Color"))
                    palette.Add((string)color.Attribute("Name"), ColorTranslator.FromHtml((string)color.Attribute("Value")));
                Palettes[new SvgCustomPaletteKey(-1, (string)element.Attribute("Name"), (string)element.Attribute("SkinName"))] = palette;
            }
        }
    }
    public partial class SvgColor
    {
        public SvgColor(string name, Color value) { Name = name; Value = value; }
        public string Name { get; }
        public Color Value { get; set; }
    }
    /// <summary>A palette: colours by name (Paint, Brush, Key Paint, Accent Paint...), which an image's style names take.</summary>
    public partial class SvgPalette : ISvgPaletteProvider
    {
        public List<SvgColor> Colors { get; } = new List<SvgColor>();
        public SvgColor this[string name] => Colors.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
        public void Add(string name, Color value) { var c = this[name]; if (c != null) c.Value = value; else Colors.Add(new SvgColor(name, value)); }
        public SvgPalette Clone()
        {
            var p = new SvgPalette();
            foreach (var c in Colors) p.Colors.Add(new SvgColor(c.Name, c.Value));
            return p;
        }
        public static SvgPalette FromColors(Color paint, Color brush, Color accent)
        {
            var p = new SvgPalette();
            p.Add("Paint", paint); p.Add("Paint High", paint); p.Add("Brush", brush); p.Add("Brush Light", brush);
            p.Add("Key Paint", accent); p.Add("Key Brush", Color.White); p.Add("Accent Paint", accent); p.Add("Accent Brush", Color.White);
            return p;
        }
        public Color GetColorByStyleName(string styleName, Color defaultColor) => this[styleName]?.Value ?? defaultColor;
    }

    public static partial class SvgPaletteHelper
    {
        /// <summary>The palette of the skin a provider shows (its default palette, or the one of its look and feel).</summary>
        public static ISvgPaletteProvider GetSvgPalette(ISkinProvider provider, ObjectState state)
        {
            var skin = CommonSkins.GetSkin(provider);
            string name = (provider as DevExpress.LookAndFeel.UserLookAndFeel)?.ActiveSvgPaletteName;
            return (!string.IsNullOrEmpty(name) ? skin.SvgPalettes[name] ?? skin.CustomSvgPalettes[name] : null) ?? skin.SvgPalettes[Skin.DefaultSkinPaletteName];
        }
    }
}
