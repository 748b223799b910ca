// Stand-in helper for the DevExpress office stand-ins (RichEdit, Spreadsheet, PDF processor): lays text,
// images and simple grid tables out on pages and writes them through PdfPig with the standard fonts.
// It is no layout engine: lines wrap at word breaks, table rows never split, and text is folded to ASCII,
// which is all that the standard fonts write and read back reliably.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace DevExpress.Office
{
    /// <summary>A piece of a paragraph: text in one style, or an image.</summary>
    internal sealed partial class PdfRun
    {
        public string Text = "";
        public bool Bold, Italic;
        public double Size = 11;
        public Image Image;
        public double ImageWidth, ImageHeight;
    }

    /// <summary>A paragraph as the writer lays it out (0 left, 1 centre, 2 right).</summary>
    internal sealed partial class PdfParagraph
    {
        public List<PdfRun> Runs = new List<PdfRun>();
        public int Align;
    }

    /// <summary>One cell of a grid table: its paragraphs and its fixed width in points (0 = share the rest).</summary>
    internal sealed partial class PdfCell
    {
        public List<PdfBlock> Blocks = new List<PdfBlock>();
        public double Width;
    }

    /// <summary>A paragraph or a table of rows of cells.</summary>
    internal sealed partial class PdfBlock
    {
        public PdfParagraph Paragraph;
        public List<List<PdfCell>> Rows;
        public bool Borders = true;
    }

    internal sealed partial class OfficePdfWriter : IDisposable
    {
        public readonly PdfDocumentBuilder Builder = new PdfDocumentBuilder();
        public double PageWidth = 595, PageHeight = 842, Margin = 54;
        public List<PdfBlock> Header = new List<PdfBlock>(), Footer = new List<PdfBlock>();
        readonly Dictionary<int, PdfDocumentBuilder.AddedFont> fonts = new Dictionary<int, PdfDocumentBuilder.AddedFont>();
        readonly Dictionary<long, double> widths = new Dictionary<long, double>();
        readonly Dictionary<int, PdfDocumentBuilder.AddedFont> measureFonts = new Dictionary<int, PdfDocumentBuilder.AddedFont>();
        PdfDocumentBuilder measureBuilder;
        PdfPageBuilder measurePage, page;
        double y, bodyBottom;

        // One laid-out line: items with their x offsets, and the line's height and ascent.
        sealed partial class Line
        {
            public List<(double X, PdfRun Run, string Text, double W)> Items = new List<(double, PdfRun, string, double)>();
            public double Width, Height, Ascent;
        }

        static Standard14Font StandardFont(bool bold, bool italic, bool mono) => mono
            ? (bold ? (italic ? Standard14Font.CourierBoldOblique : Standard14Font.CourierBold) : (italic ? Standard14Font.CourierOblique : Standard14Font.Courier))
            : (bold ? (italic ? Standard14Font.HelveticaBoldOblique : Standard14Font.HelveticaBold) : (italic ? Standard14Font.HelveticaOblique : Standard14Font.Helvetica));

        public PdfDocumentBuilder.AddedFont Font(bool bold, bool italic, bool mono)
        {
            int key = (bold ? 1 : 0) + (italic ? 2 : 0) + (mono ? 4 : 0);
            if (!fonts.TryGetValue(key, out var f))
            {
                f = Builder.AddStandard14Font(StandardFont(bold, italic, mono));
                fonts[key] = f;
            }
            return f;
        }

        /// <summary>Folds text to the printable ASCII that the standard fonts write: accents are dropped,
        /// dashes and quotes become their plain forms, anything else becomes '?'.</summary>
        public static string Fold(string s)
        {
            var sb = new StringBuilder(s.Length);
            foreach (char c in s)
            {
                if (c >= ' ' && c < 127) { sb.Append(c); continue; }
                switch (c)
                {
                    case '\t': sb.Append("    "); continue;
                    case '\u00A0': sb.Append(' '); continue;
                    case '\u2013': case '\u2014': case '\u2212': sb.Append('-'); continue;
                    case '\u2018': case '\u2019': sb.Append('\''); continue;
                    case '\u201C': case '\u201D': sb.Append('"'); continue;
                    case '\u2022': sb.Append('*'); continue;
                    case '\u2026': sb.Append("..."); continue;
                    case '\u20AC': sb.Append("EUR"); continue;
                    case '\u2713': case '\u2714': sb.Append('v'); continue;
                }
                if (c < ' ') continue;
                string d = c.ToString().Normalize(NormalizationForm.FormD);
                sb.Append(d.Length > 0 && d[0] >= ' ' && d[0] < 127 ? d[0] : '?');
            }
            return sb.ToString();
        }

        public double TextWidth(string text, double size, bool bold, bool italic)
        {
            int key = (bold ? 1 : 0) + (italic ? 2 : 0);
            double w = 0;
            foreach (char c in text)
            {
                long k = ((long)key << 16) | c;
                if (!widths.TryGetValue(k, out double cw))
                {
                    // Widths come from a scratch page, so that measuring never needs a page of the output.
                    if (measurePage == null) { measureBuilder = new PdfDocumentBuilder(); measurePage = measureBuilder.AddPage(100, 100); }
                    if (!measureFonts.TryGetValue(key, out var f))
                    {
                        f = measureBuilder.AddStandard14Font(StandardFont(bold, italic, false));
                        measureFonts[key] = f;
                    }
                    var letters = measurePage.MeasureText(c.ToString(), 1000, new PdfPoint(0, 0), f);
                    cw = letters.Count > 0 ? (letters[0].EndBaseLine.X - letters[0].StartBaseLine.X) / 1000.0 : 0.5;
                    widths[k] = cw;
                }
                w += cw * size;
            }
            return w;
        }

        public void DrawText(PdfPageBuilder on, string text, double x, double baselineFromTop, double size, bool bold, bool italic, bool mono)
        {
            text = Fold(text);
            if (text.Trim().Length == 0) return;
            on.AddText(text, size, new PdfPoint(x, PageHeight - baselineFromTop), Font(bold, italic, mono));
        }

        public static byte[] ImageBytes(Image img, out bool jpeg)
        {
            jpeg = img.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg);
            using (var ms = new MemoryStream())
            {
                img.Save(ms, jpeg ? System.Drawing.Imaging.ImageFormat.Jpeg : System.Drawing.Imaging.ImageFormat.Png);
                return ms.ToArray();
            }
        }

        public void DrawImage(PdfPageBuilder on, Image img, double x, double top, double w, double h)
        {
            var bytes = ImageBytes(img, out bool jpeg);
            var rect = new UglyToad.PdfPig.Core.PdfRectangle(x, PageHeight - top - h, x + w, PageHeight - top);
            if (jpeg) on.AddJpeg(bytes, rect); else on.AddPng(bytes, rect);
        }

        /// <summary>Starts a page of the flow, with the header on top and the footer at the bottom.</summary>
        public PdfPageBuilder NewPage()
        {
            page = Builder.AddPage(PageWidth, PageHeight);
            double width = PageWidth - 2 * Margin;
            double top = Margin / 2;
            foreach (var b in Header) top += DrawBlock(b, Margin, top, width, true);
            y = Math.Max(Margin, top + 6);
            double fh = 0;
            foreach (var b in Footer) fh += DrawBlock(b, Margin, 0, width, false);
            double ft = PageHeight - Margin / 2 - fh;
            foreach (var b in Footer) ft += DrawBlock(b, Margin, ft, width, true);
            bodyBottom = Math.Min(PageHeight - Margin, PageHeight - Margin / 2 - fh - 6);
            return page;
        }

        /// <summary>Writes the blocks in order, starting a new page where one does not fit.</summary>
        public void Flow(IEnumerable<PdfBlock> blocks)
        {
            if (page == null) NewPage();
            double width = PageWidth - 2 * Margin;
            foreach (var b in blocks)
            {
                if (b.Paragraph != null)
                {
                    foreach (var line in Layout(b.Paragraph, width))
                    {
                        if (y + line.Height > bodyBottom && y > Margin + 1) NewPage();
                        DrawLine(line, Margin + Offset(b.Paragraph.Align, width, line.Width), y);
                        y += line.Height;
                    }
                }
                else
                {
                    foreach (var row in b.Rows)
                    {
                        var rb = new PdfBlock { Rows = new List<List<PdfCell>> { row }, Borders = b.Borders };
                        double h = DrawBlock(rb, Margin, y, width, false);
                        if (y + h > bodyBottom && y > Margin + 1) NewPage();
                        y += DrawBlock(rb, Margin, y, width, true);
                    }
                }
            }
        }

        public byte[] Build()
        {
            if (page == null) NewPage();
            return Builder.Build();
        }

        static double Offset(int align, double width, double lineWidth) =>
            align == 1 ? (width - lineWidth) / 2 : align == 2 ? width - lineWidth : 0;

        // Measures (draw = false) or draws a block at (x, top) within width; returns its height.
        double DrawBlock(PdfBlock b, double x, double top, double width, bool draw)
        {
            if (b.Paragraph != null)
            {
                double h = 0;
                foreach (var line in Layout(b.Paragraph, width))
                {
                    if (draw) DrawLine(line, x + Offset(b.Paragraph.Align, width, line.Width), top + h);
                    h += line.Height;
                }
                return h;
            }
            double total = 0;
            foreach (var row in b.Rows)
            {
                var colW = ColumnWidths(row, width);
                double rowH = 0;
                for (int i = 0; i < row.Count; i++)
                {
                    double ch = 4;
                    foreach (var cb in row[i].Blocks) ch += DrawBlock(cb, 0, 0, colW[i] - 4, false);
                    rowH = Math.Max(rowH, ch);
                }
                rowH = Math.Max(rowH, 14);
                if (draw)
                {
                    double cx = x;
                    for (int i = 0; i < row.Count; i++)
                    {
                        double cy = top + total + 2;
                        foreach (var cb in row[i].Blocks) cy += DrawBlock(cb, cx + 2, cy, colW[i] - 4, true);
                        if (b.Borders) page.DrawRectangle(new PdfPoint(cx, PageHeight - top - total - rowH), colW[i], rowH, 0.5);
                        cx += colW[i];
                    }
                }
                total += rowH;
            }
            return total;
        }

        static double[] ColumnWidths(List<PdfCell> row, double width)
        {
            var w = new double[row.Count];
            double fixedSum = 0; int free = 0;
            foreach (var c in row) { if (c.Width > 0) fixedSum += c.Width; else free++; }
            double scale = fixedSum > width ? width / fixedSum : 1;
            double rest = free > 0 ? Math.Max(width - fixedSum * scale, 20 * free) / free : 0;
            for (int i = 0; i < row.Count; i++) w[i] = row[i].Width > 0 ? row[i].Width * scale : rest;
            return w;
        }

        void DrawLine(Line line, double x, double top)
        {
            foreach (var it in line.Items)
            {
                if (it.Run.Image != null)
                    DrawImage(page, it.Run.Image, x + it.X, top + line.Ascent - it.Run.ImageHeight, it.Run.ImageWidth, it.Run.ImageHeight);
                else
                    DrawText(page, it.Text, x + it.X, top + line.Ascent, it.Run.Size, it.Run.Bold, it.Run.Italic, false);
            }
        }

        // Breaks a paragraph into lines at spaces (or inside a word longer than the line), at '\n' always.
        List<Line> Layout(PdfParagraph p, double width)
        {
            var lines = new List<Line>();
            var cur = new Line();
            void Finish()
            {
                if (cur.Height == 0)
                {
                    double s = p.Runs.Count > 0 ? p.Runs[0].Size : 11;
                    cur.Height = s * 1.25; cur.Ascent = s * 0.95;
                }
                lines.Add(cur);
                cur = new Line();
            }
            void Place(PdfRun r, string text, double w, double h, double asc)
            {
                cur.Items.Add((cur.Width, r, text, w));
                cur.Width += w;
                cur.Ascent = Math.Max(cur.Ascent, asc);
                cur.Height = Math.Max(cur.Height, h);
            }
            foreach (var r in p.Runs)
            {
                if (r.Image != null)
                {
                    if (cur.Width + r.ImageWidth > width && cur.Items.Count > 0) Finish();
                    Place(r, "", r.ImageWidth, r.ImageHeight + 2, r.ImageHeight);
                    continue;
                }
                string[] parts = Fold(r.Text.Replace("\r\n", "\n").Replace('\r', '\n').Replace('\v', '\n')).Split('\n');
                for (int pi = 0; pi < parts.Length; pi++)
                {
                    if (pi > 0) Finish();
                    foreach (string word in SplitKeepingSpaces(parts[pi]))
                    {
                        string wd = word;
                        double w = TextWidth(wd, r.Size, r.Bold, r.Italic);
                        if (cur.Width + w > width && cur.Items.Count > 0 && wd.Trim().Length > 0) Finish();
                        if (cur.Items.Count == 0 && wd.Trim().Length == 0 && lines.Count > 0 && pi == 0) continue;
                        while (w > width && wd.Length > 1)
                        {
                            int n = wd.Length;
                            while (n > 1 && TextWidth(wd.Substring(0, n), r.Size, r.Bold, r.Italic) > width - cur.Width) n--;
                            Place(r, wd.Substring(0, n), TextWidth(wd.Substring(0, n), r.Size, r.Bold, r.Italic), r.Size * 1.25, r.Size * 0.95);
                            Finish();
                            wd = wd.Substring(n);
                            w = TextWidth(wd, r.Size, r.Bold, r.Italic);
                        }
                        Place(r, wd, w, r.Size * 1.25, r.Size * 0.95);
                    }
                }
            }
            Finish();
            return lines;
        }

        static IEnumerable<string> SplitKeepingSpaces(string s)
        {
            int start = 0;
            for (int i = 1; i <= s.Length; i++)
            {
                if (i == s.Length || (s[i] == ' ' && s[i - 1] != ' '))
                {
                    if (i > start) yield return s.Substring(start, i - start);
                    start = i;
                }
            }
        }

        public void Dispose()
        {
            Builder.Dispose();
            measureBuilder?.Dispose();
        }
    }
}
