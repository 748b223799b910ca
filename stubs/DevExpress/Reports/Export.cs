// Stand-in for the exports and the preview of DevExpress.XtraReports / DevExpress.XtraPrinting.Preview: the rendered
// document is written as PDF through PdfPig (standard 14 fonts), as xlsx through MiniExcel (a row a printed line),
// printed through a Windows Forms PrintDocument, and shown as text lines in a plain Windows Forms window whose preview
// ribbon commands (print, zoom, export) a DocumentViewerRibbonController runs.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using MiniExcelLibs;
using UglyToad.PdfPig.Content;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Graphics.Operations.TextShowing;
using UglyToad.PdfPig.Tokens;
using UglyToad.PdfPig.Writer;

namespace DevExpress.XtraReports.UI
{
    public partial class XtraReport
    {
        public void ExportToPdf(string path) => ExportToPdf(path, null);

        /// <summary>
        /// The options argument is ignored in this stub, and the PDF is always written the same
        /// way; DevExpress applies PdfExportOptions, such as PDF/A compatibility, when it exports.
        /// </summary>
        public void ExportToPdf(string path, PdfExportOptions options)
        {
            using (var stream = File.Create(path))
            {
                var bytes = EnsureDocument().ToPdf();
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        /// <summary>
        /// The options argument is ignored in this stub; DevExpress applies XlsxExportOptions, such
        /// as the export mode and the sheet name, when it exports.
        /// </summary>
        public void ExportToXlsx(string path, XlsxExportOptions options)
        {
            using (var stream = File.Create(path))
                MiniExcel.SaveAs(stream, EnsureDocument().ToTable(), printHeader: false, excelType: ExcelType.XLSX);
        }

        public void ShowPreview()
        {
            var viewer = new XtraPrinting.Preview.DocumentViewer { Dock = DockStyle.Fill };
            var form = new Form { Text = GetType().Name, Width = 1000, Height = 750, StartPosition = FormStartPosition.CenterScreen };
            form.Controls.Add(viewer);
            EnsureDocument();
            viewer.DocumentSource = this;
            form.Show();
        }
    }

    internal sealed partial class RenderedDocument
    {
        /// <summary>One printed line of text: its fragments left to right.</summary>
        internal sealed partial class Fragment
        {
            public float X, Y;
            public string Text;
        }

        /// <summary>The text of a page as lines (fragments whose baselines are within two points), top to bottom.</summary>
        internal static List<List<Fragment>> LinesOf(IEnumerable<RenderedItem> items)
        {
            var fragments = items.SelectMany(it => it.Lines.Select((text, i) => new Fragment { X = it.X + it.PadLeft, Y = it.Y + it.PadTop + i * it.LineHeight, Text = text.Trim() }))
                                 .Where(f => f.Text.Length > 0).OrderBy(f => f.Y).ThenBy(f => f.X);
            var lines = new List<List<Fragment>>();
            foreach (var f in fragments)
            {
                if (lines.Count > 0 && f.Y - lines[lines.Count - 1][0].Y < 2) lines[lines.Count - 1].Add(f);
                else lines.Add(new List<Fragment> { f });
            }
            lines.ForEach(l => l.Sort((a, b) => a.X.CompareTo(b.X)));
            return lines;
        }

        /// <summary>The pages as text, each fragment near its column (five points a character).</summary>
        internal string ToText()
        {
            var text = new StringBuilder();
            for (int p = 0; p < Pages.Count; p++)
            {
                if (p > 0) text.AppendLine().AppendLine(new string('-', 100));
                foreach (var line in LinesOf(Pages[p].Items))
                {
                    var row = new StringBuilder();
                    foreach (var f in line)
                    {
                        int column = (int)(f.X / 5);
                        if (row.Length > 0 && row.Length >= column) row.Append(' ');
                        row.Append(' ', Math.Max(0, column - row.Length)).Append(f.Text);
                    }
                    text.AppendLine(row.ToString());
                }
            }
            return text.ToString();
        }

        /// <summary>A row a printed line, a cell a fragment; page headers and footers only as printed on the first page.</summary>
        internal DataTable ToTable()
        {
            var lines = Pages.SelectMany((page, p) => LinesOf(page.Items.Where(it => p == 0 || !it.OnPageBand))).ToList();
            var table = new DataTable("Sheet1");
            for (int c = 0, n = lines.Count == 0 ? 1 : lines.Max(l => l.Count); c < n; c++) table.Columns.Add("C" + c);
            foreach (var line in lines) table.Rows.Add(line.Select(f => (object)f.Text).ToArray());
            return table;
        }

        internal byte[] ToPdf()
        {
            var builder = new PdfDocumentBuilder(new MemoryStream(), true, PdfWriterType.Default, 1.7, new WinAnsiTokenWriter());
            var regular = builder.AddStandard14Font(Standard14Font.Helvetica);
            var bold = builder.AddStandard14Font(Standard14Font.HelveticaBold);
            if (Pages.Count == 0) builder.AddPage(595, 842);
            foreach (var source in Pages)
            {
                var page = builder.AddPage(source.Width, source.Height);
                float height = source.Height;
                foreach (var item in source.Items)
                {
                    if (item.Borders != BorderSide.None)
                    {
                        page.SetStrokeColor(0, 0, 0);
                        float x1 = item.X, x2 = item.X + item.W, y1 = height - item.Y, y2 = height - item.Y - item.H;
                        if ((item.Borders & BorderSide.Left) != 0) page.DrawLine(new PdfPoint(x1, y1), new PdfPoint(x1, y2), 0.5);
                        if ((item.Borders & BorderSide.Right) != 0) page.DrawLine(new PdfPoint(x2, y1), new PdfPoint(x2, y2), 0.5);
                        if ((item.Borders & BorderSide.Top) != 0) page.DrawLine(new PdfPoint(x1, y1), new PdfPoint(x2, y1), 0.5);
                        if ((item.Borders & BorderSide.Bottom) != 0) page.DrawLine(new PdfPoint(x1, y2), new PdfPoint(x2, y2), 0.5);
                    }
                    var font = item.Bold ? bold : regular;
                    float block = item.Lines.Length * item.LineHeight;
                    int align = (int)item.Alignment;
                    float top = (align & 0x70) != 0 ? item.Y + (item.H - block) / 2
                              : (align & 0x700) != 0 ? item.Y + item.H - item.PadBottom - block : item.Y + item.PadTop;
                    page.SetTextAndFillColor(item.ForeColor.R, item.ForeColor.G, item.ForeColor.B);
                    for (int i = 0; i < item.Lines.Length; i++)
                    {
                        var text = Printable(page, item.Lines[i], item.FontSize, font, out double width);
                        if (text.Length == 0) continue;
                        double x = (align & 0x222) != 0 ? item.X + (item.W - width) / 2
                                 : (align & 0x444) != 0 ? item.X + item.W - item.PadRight - width : item.X + item.PadLeft;
                        int shown = page.CurrentStream.Operations.Count;
                        page.AddText(text, item.FontSize, new PdfPoint(x, height - (top + i * item.LineHeight + item.FontSize)), font);
                        ToWinAnsi(page, shown, text);
                    }
                }
            }
            return builder.Build();
        }

        /// <summary>Draws a page's text as the PDF places it (in points), for printing.</summary>
        internal void Draw(Graphics g, int page)
        {
            g.PageUnit = GraphicsUnit.Point;
            foreach (var item in Pages[page].Items)
                using (var font = new Font(FontFamily.GenericSansSerif, item.FontSize, item.Bold ? FontStyle.Bold : FontStyle.Regular))
                using (var brush = new SolidBrush(item.ForeColor))
                using (var format = new StringFormat(StringFormatFlags.NoClip) { Alignment = ((int)item.Alignment & 0x222) != 0 ? StringAlignment.Center : ((int)item.Alignment & 0x444) != 0 ? StringAlignment.Far : StringAlignment.Near })
                    for (int i = 0; i < item.Lines.Length; i++)
                        g.DrawString(item.Lines[i], font, brush, new RectangleF(item.X + item.PadLeft, item.Y + item.PadTop + i * item.LineHeight, Math.Max(1, item.W - item.PadLeft - item.PadRight), item.LineHeight), format);
        }

        /// <summary>PdfPig shows text in StandardEncoding, which has no ©, so the fonts are declared WinAnsiEncoding
        /// (WinAnsiTokenWriter) and the words just shown are re-encoded to it.</summary>
        static void ToWinAnsi(PdfPageBuilder page, int from, string text)
        {
            var ops = page.CurrentStream.Operations;
            for (int i = from, at = 0; i < ops.Count; i++)
                if (ops[i] is ShowText shown) { int n = shown.Bytes.Length; ops[i] = new ShowText(WinAnsi.GetBytes(text.Substring(at, n))); at += n; }
        }
        static readonly Encoding WinAnsi = Encoding.GetEncoding(1252);
        sealed class WinAnsiTokenWriter : TokenWriter
        {
            protected override void WriteName(NameToken name, Stream stream) => base.WriteName(name.Data == "StandardEncoding" ? NameToken.WinAnsiEncoding : name, stream);
        }

        /// <summary>The text with each character the standard font cannot write replaced by '?', and its width.</summary>
        static string Printable(PdfPageBuilder page, string text, float size, PdfDocumentBuilder.AddedFont font, out double width)
        {
            text = text.Replace('\t', ' ');
            IReadOnlyList<Letter> letters;
            try { letters = page.MeasureText(text, size, new PdfPoint(0, 0), font); }
            catch (Exception)
            {
                var result = new StringBuilder();
                foreach (char c in text)
                {
                    try { page.MeasureText(c.ToString(), size, new PdfPoint(0, 0), font); result.Append(c); }
                    catch (Exception) { result.Append('?'); }
                }
                text = result.ToString();
                letters = page.MeasureText(text, size, new PdfPoint(0, 0), font);
            }
            width = letters.Count == 0 ? 0 : letters[letters.Count - 1].EndBaseLine.X - letters[0].StartBaseLine.X;
            return text;
        }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    /// <summary>Shows the document of its DocumentSource (a report) as text lines in a read-only text box.</summary>
    public partial class DocumentViewer : UserControl
    {
        readonly TextBox text = new TextBox
        {
            Multiline = true, ReadOnly = true, WordWrap = false, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
            Font = new Font(FontFamily.GenericMonospace, 9f)
        };
        object documentSource;

        public DocumentViewer() { Controls.Add(text); }

        public PrintingSystem PrintingSystem { get; } = new PrintingSystem();

        public object DocumentSource
        {
            get => documentSource;
            set
            {
                if (documentSource is XtraReport old) old.DocumentCreated -= ShowDocument;
                documentSource = value;
                if (value is XtraReport report) report.DocumentCreated += ShowDocument;
                ShowDocument(this, EventArgs.Empty);
            }
        }

        void ShowDocument(object sender, EventArgs e) => text.Text = (documentSource as XtraReport)?.Document?.ToText() ?? "";

        /// <summary>Changes the text size only: Mono's text box sets its height back to an earlier one when its font
        /// changes, so the viewer lays it out again over its whole area.</summary>
        internal void Zoom(float step)
        {
            text.Font = new Font(text.Font.FontFamily, Math.Max(4f, text.Font.Size + step));
            PerformLayout();
        }
    }

    public partial class PrintPreviewRibbonPage : XtraBars.Ribbon.RibbonPage { }
    public partial class PrintPreviewRibbonPageGroup : XtraBars.Ribbon.RibbonPageGroup { }

    /// <summary>A preview command: a click has its controller (ContextSpecifier) run the Command.</summary>
    public partial class PrintPreviewBarItem : XtraBars.BarButtonItem
    {
        public PrintingSystemCommand Command { get; set; }
        public object ContextSpecifier { get; set; }
        internal override void OnClick(XtraBars.BarItemLink link)
        {
            base.OnClick(link);
            (ContextSpecifier as DocumentViewerRibbonController)?.Execute(Command);
        }
    }

    /// <summary>Joins a ribbon's preview commands to a DocumentViewer: they print its report through Windows Forms
    /// printing, export it through the renderer and zoom the viewer; the status bar tells what was done.</summary>
    public partial class DocumentViewerRibbonController : Component
    {
        public DocumentViewerRibbonController() { }
        public DocumentViewerRibbonController(IContainer container) { container?.Add(this); }
        public DocumentViewer DocumentViewer { get; set; }
        public XtraBars.Ribbon.RibbonControl RibbonControl { get; set; }
        public XtraBars.Ribbon.RibbonStatusBar RibbonStatusBar { get; set; }

        /// <summary>
        /// Only the six commands in the switch do anything in this stub, and any other
        /// PrintingSystemCommand is ignored without a message. The DevExpress controller also runs
        /// commands such as page navigation and export to other formats.
        /// </summary>
        internal void Execute(PrintingSystemCommand command)
        {
            if (!(DocumentViewer?.DocumentSource is XtraReport report)) return;
            try
            {
                switch (command)
                {
                    case PrintingSystemCommand.Print: Print(report, true); break;
                    case PrintingSystemCommand.QuickPrint: Print(report, false); break;
                    case PrintingSystemCommand.ZoomIn: DocumentViewer.Zoom(1); break;
                    case PrintingSystemCommand.ZoomOut: DocumentViewer.Zoom(-1); break;
                    case PrintingSystemCommand.ExportPdf: Save(report, "PDF file|*.pdf", ".pdf", report.ExportToPdf); break;
                    case PrintingSystemCommand.ExportXlsx: Save(report, "Excel workbook|*.xlsx", ".xlsx", path => report.ExportToXlsx(path, null)); break;
                }
            }
            catch (Exception ex) { MessageBox.Show(DocumentViewer, ex.Message, "Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Error); }
        }

        void Save(XtraReport report, string filter, string extension, Action<string> export)
        {
            using (var dialog = new SaveFileDialog { Filter = filter, FileName = report.GetType().Name + extension })
                if (dialog.ShowDialog(DocumentViewer) == DialogResult.OK) { export(dialog.FileName); Tell("Saved " + dialog.FileName); }
        }

        /// <summary>Prints the rendered pages, after the print dialog when asked.</summary>
        void Print(XtraReport report, bool ask)
        {
            var document = report.EnsureDocument();
            using (var print = new System.Drawing.Printing.PrintDocument { DocumentName = report.GetType().Name })
            {
                int page = 0;
                print.DefaultPageSettings.Landscape = document.Pages.Count > 0 && document.Pages[0].Width > document.Pages[0].Height;
                print.PrintPage += (s, e) => { document.Draw(e.Graphics, page++); e.HasMorePages = page < document.Pages.Count; };
                if (ask)
                    using (var dialog = new PrintDialog { Document = print, UseEXDialog = true })
                        if (dialog.ShowDialog(DocumentViewer) != DialogResult.OK) return;
                DocumentViewer.PrintingSystem.OnStartPrint(print);
                print.Print();
                Tell($"Printed {page} page(s) on {print.PrinterSettings.PrinterName}");
            }
        }

        void Tell(string what)
        {
            if (RibbonStatusBar == null) return;
            RibbonStatusBar.Items.Clear();
            RibbonStatusBar.Items.Add(what);
        }
    }
}
