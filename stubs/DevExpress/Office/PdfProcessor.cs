// Stand-in for DevExpress.Pdf (PdfDocumentProcessor and its document, pages, bookmarks and graphics):
// loads, merges and saves PDF files through PdfPig. Pages of loaded files are copied as they are, new pages
// take the text that PdfGraphics draws (standard fonts), and bookmarks are read and written as outlines.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.IO;
using System.Linq;
using DevExpress.Office;
using UglyToad.PdfPig.Outline;
using UglyToad.PdfPig.Outline.Destinations;
using UglyToad.PdfPig.Writer;
using Pig = UglyToad.PdfPig;

namespace DevExpress.Pdf
{
    public partial class PdfRectangle
    {
        public PdfRectangle(double left, double bottom, double right, double top)
        {
            Left = left; Bottom = bottom; Right = right; Top = top;
        }
        public double Left { get; }
        public double Bottom { get; }
        public double Right { get; }
        public double Top { get; }
        public double Width => Right - Left;
        public double Height => Top - Bottom;
    }

    public partial class PdfPage
    {
        internal PdfDocument Owner;
        internal Pig.PdfDocument Source;
        internal int Number;
        internal readonly List<Action<OfficePdfWriter, PdfPageBuilder>> Draws = new List<Action<OfficePdfWriter, PdfPageBuilder>>();
        internal PdfPage(PdfRectangle mediaBox) { MediaBox = mediaBox; }
        public PdfRectangle MediaBox { get; }
    }

    public abstract partial class PdfDestination
    {
        internal PdfPage Page;
        internal int Index = -1;
        public int? PageIndex => Page?.Owner != null ? Page.Owner.PageList.IndexOf(Page) : Index;
    }

    public partial class PdfXYZDestination : PdfDestination
    {
        /// <summary>
        /// The zoom argument is dropped and this stub has no Zoom property, unlike DevExpress's
        /// PdfXYZDestination, which keeps the zoom with the destination.
        /// </summary>
        public PdfXYZDestination(PdfPage page, double? left, double? top, double? zoom)
        {
            Page = page; Left = left; Top = top;
        }
        public double? Left { get; }
        public double? Top { get; }
    }

    public partial class PdfBookmark
    {
        public string Title { get; set; } = "";
        public PdfDestination Destination { get; set; }
        public IList<PdfBookmark> Children { get; } = new List<PdfBookmark>();
    }

    public partial class PdfDocument
    {
        internal readonly List<PdfPage> PageList = new List<PdfPage>();
        public IList<PdfPage> Pages => new PageCollection(this);
        public IList<PdfBookmark> Bookmarks { get; } = new List<PdfBookmark>();

        // A page added here belongs to this document, so that a destination can tell its index.
        sealed partial class PageCollection : Collection<PdfPage>
        {
            readonly PdfDocument doc;
            public PageCollection(PdfDocument d) : base(d.PageList) { doc = d; }
            protected override void InsertItem(int index, PdfPage item) { item.Owner = doc; base.InsertItem(index, item); }
        }
    }

    /// <summary>Text that PdfGraphics keeps until it is put on a page.</summary>
    public partial class PdfGraphics : IDisposable
    {
        readonly List<(string Text, float Size, bool Bold, bool Italic, bool Mono, PointF At)> texts = new List<(string, float, bool, bool, bool, PointF)>();

        public void DrawString(string text, Font font, Brush brush, PointF location)
        {
            string name = font.Name ?? "";
            bool mono = name.Contains("Consolas") || name.Contains("Courier") || name.Contains("Mono");
            // The brush is never read, so all text comes out in the default colour, unlike
            // DevExpress, where the brush fills the text; also, any font whose name lacks
            // Consolas, Courier or Mono is drawn as Helvetica.
            texts.Add((text ?? "", font.SizeInPoints, font.Bold, font.Italic, mono, location));
        }

        /// <summary>Puts the text drawn so far on the page, in points from its top-left corner.</summary>
        public void AddToPageForeground(PdfPage page)
        {
            var items = texts.ToList();
            double height = page.MediaBox.Height;
            page.Draws.Add((w, pb) =>
            {
                w.PageHeight = height;
                foreach (var t in items) w.DrawText(pb, t.Text, t.At.X, t.At.Y + t.Size * 0.8, t.Size, t.Bold, t.Italic, t.Mono);
            });
        }

        public void Dispose() { }
    }

    public partial class PdfDocumentProcessor : IDisposable
    {
        readonly List<Pig.PdfDocument> sources = new List<Pig.PdfDocument>();
        string target;

        public PdfDocument Document { get; private set; }

        public void CreateEmptyDocument()
        {
            CloseDocument();
            Document = new PdfDocument();
        }

        /// <summary>The document is written to the path when the processor is disposed.</summary>
        public void CreateEmptyDocument(string path)
        {
            CreateEmptyDocument();
            target = path;
        }

        /// <summary>The file is read whole, so it is never held open.</summary>
        public void LoadDocument(string path, bool detachStreamAfterLoadComplete)
        {
            // The detachStreamAfterLoadComplete argument is ignored; the file is always read into
            // memory first, as if it were true.
            CreateEmptyDocument();
            AppendDocument(path);
        }

        /// <summary>Adds every page of the file and its top-level bookmarks, pointed at the added pages.</summary>
        public void AppendDocument(string path)
        {
            if (Document == null) CreateEmptyDocument();
            var src = Pig.PdfDocument.Open(File.ReadAllBytes(path));
            sources.Add(src);
            var added = new List<PdfPage>();
            for (int n = 1; n <= src.NumberOfPages; n++)
            {
                var p = src.GetPage(n);
                var page = new PdfPage(new PdfRectangle(0, 0, p.Width, p.Height)) { Source = src, Number = n };
                added.Add(page);
                Document.Pages.Add(page);
            }
            if (src.TryGetBookmarks(out Bookmarks bookmarks))
                foreach (var node in bookmarks.Roots) { var b = BookmarkOf(node, added); if (b != null) Document.Bookmarks.Add(b); }
        }

        static PdfBookmark BookmarkOf(BookmarkNode node, List<PdfPage> pages)
        {
            if (!(node is DocumentBookmarkNode d) || d.PageNumber < 1 || d.PageNumber > pages.Count) return null;
            var c = d.Destination?.Coordinates;
            var b = new PdfBookmark { Title = node.Title, Destination = new PdfXYZDestination(pages[d.PageNumber - 1], c?.Left, c?.Top, null) };
            foreach (var child in node.Children) { var cb = BookmarkOf(child, pages); if (cb != null) b.Children.Add(cb); }
            return b;
        }

        public PdfPage AddNewPage(PdfRectangle mediaBox)
        {
            if (Document == null) CreateEmptyDocument();
            var page = new PdfPage(mediaBox);
            Document.Pages.Add(page);
            return page;
        }

        public PdfGraphics CreateGraphics() => new PdfGraphics();

        public void SaveDocument(string path)
        {
            var bytes = Build();
            File.WriteAllBytes(path, bytes);
        }

        byte[] Build()
        {
            using (var w = new OfficePdfWriter())
            {
                var numbers = new Dictionary<PdfPage, int>();
                foreach (var page in Document.PageList)
                {
                    var pb = page.Source != null ? w.Builder.AddPage(page.Source, page.Number) : w.Builder.AddPage(page.MediaBox.Width, page.MediaBox.Height);
                    foreach (var draw in page.Draws) draw(w, pb);
                    numbers[page] = numbers.Count + 1;
                }
                var roots = Document.Bookmarks.Select(b => NodeOf(b, 0, numbers)).Where(b => b != null).ToList();
                if (roots.Count > 0) w.Builder.Bookmarks = new Bookmarks(roots);
                return w.Builder.Build();
            }
        }

        static BookmarkNode NodeOf(PdfBookmark b, int level, Dictionary<PdfPage, int> numbers)
        {
            var xyz = b.Destination as PdfXYZDestination;
            if (b.Destination?.Page == null || !numbers.TryGetValue(b.Destination.Page, out int number)) return null;
            var children = b.Children.Select(c => NodeOf(c, level + 1, numbers)).Where(c => c != null).ToList();
            var dest = new ExplicitDestination(number, ExplicitDestinationType.XyzCoordinates, new ExplicitDestinationCoordinates(xyz?.Left, xyz?.Top));
            return new DocumentBookmarkNode(b.Title ?? "", level, dest, children);
        }

        public void CloseDocument()
        {
            foreach (var s in sources) s.Dispose();
            sources.Clear();
            Document = null;
            target = null;
        }

        public void Dispose()
        {
            if (target != null && Document != null) SaveDocument(target);
            CloseDocument();
        }
    }
}
