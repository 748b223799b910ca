// Stand-in for DevExpress (WinForms part): the grid views' exports. Each writes the view's visible columns and shown rows:
// xlsx (and xls, which is written as an xlsx workbook) through MiniExcel, pdf through PdfPig with a standard font, and
// text (tab-separated), html, mht and rtf as plain text. The export options are accepted and not read.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using DevExpress.XtraGrid.Columns;
using UglyToad.PdfPig.Content;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace DevExpress.XtraGrid.Views.Base
{
    public partial class ColumnView
    {
        public void ExportToXlsx(string filePath) => GridExporter.Xlsx(this, filePath);
        public void ExportToXlsx(string filePath, object options) => GridExporter.Xlsx(this, filePath);
        public void ExportToXls(string filePath, object options) => GridExporter.Xlsx(this, filePath);
        public void ExportToText(string filePath) => GridExporter.Text(this, filePath);
        public void ExportToHtml(string filePath) => File.WriteAllText(filePath, GridExporter.Html(this), Encoding.UTF8);
        public void ExportToMht(string filePath) => GridExporter.Mht(this, filePath);
        public void ExportToRtf(string filePath) => GridExporter.Rtf(this, filePath);
        public void ExportToPdf(string filePath) => GridExporter.Pdf(this, filePath);
    }

    internal static class GridExporter
    {
        static string Text(object v) => v is DateTime d ? (d.TimeOfDay == TimeSpan.Zero ? d.ToShortDateString() : d.ToString()) : Convert.ToString(v);
        static DataTable Table(ColumnView view)
        {
            var (cols, rows) = view.ExportData();
            var t = new DataTable("Sheet1");
            foreach (var c in cols)
            {
                var name = c.GetCaption(); int n = 2;
                while (t.Columns.Contains(name)) name = c.GetCaption() + " " + n++;
                var types = rows.Select(r => r[t.Columns.Count]).Where(v => v != null).Select(v => v.GetType()).Distinct().ToList();
                t.Columns.Add(name, types.Count == 1 ? types[0] : typeof(string));
            }
            foreach (var r in rows) t.Rows.Add(r.Select((v, i) => v == null ? DBNull.Value : t.Columns[i].DataType == typeof(string) ? Text(v) : v).ToArray());
            return t;
        }
        public static void Xlsx(ColumnView view, string path) => MiniExcelLibs.MiniExcel.SaveAs(path, Table(view), excelType: MiniExcelLibs.ExcelType.XLSX, overwriteFile: true);
        static IEnumerable<string[]> Lines(ColumnView view)
        {
            var (cols, rows) = view.ExportData();
            yield return cols.Select(c => c.GetCaption()).ToArray();
            foreach (var r in rows) yield return r.Select(Text).ToArray();
        }
        public static void Text(ColumnView view, string path) => File.WriteAllLines(path, Lines(view).Select(l => string.Join("\t", l)), Encoding.UTF8);
        public static string Html(ColumnView view)
        {
            var sb = new StringBuilder("<html><head><meta charset=\"utf-8\"></head><body><table border=\"1\" cellspacing=\"0\" cellpadding=\"3\">");
            bool header = true;
            foreach (var l in Lines(view))
            {
                var tag = header ? "th" : "td";
                sb.Append("<tr>").Append(string.Concat(l.Select(s => $"<{tag}>{WebUtility.HtmlEncode(s)}</{tag}>"))).Append("</tr>\r\n");
                header = false;
            }
            return sb.Append("</table></body></html>").ToString();
        }
        public static void Mht(ColumnView view, string path)
        {
            var body = Convert.ToBase64String(Encoding.UTF8.GetBytes(Html(view)), Base64FormattingOptions.InsertLineBreaks);
            File.WriteAllText(path, "MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"----=_NextPart\"\r\n\r\n------=_NextPart\r\nContent-Type: text/html; charset=\"utf-8\"\r\nContent-Transfer-Encoding: base64\r\n\r\n" + body + "\r\n------=_NextPart--\r\n", Encoding.ASCII);
        }
        public static void Rtf(ColumnView view, string path)
        {
            string Esc(string s) => string.Concat(s.Select(ch => ch == '\\' || ch == '{' || ch == '}' ? "\\" + ch : ch > 127 ? "\\u" + (int)ch + "?" : ch == '\n' ? "\\line " : ch.ToString()));
            var lines = Lines(view).ToList();
            // Each RTF column gets an equal share of 9000 twips, whatever the grid's column
            // widths. For example, 4 columns give w = 2250, so the cell edges fall at 2250, 4500,
            // 6750 and 9000. DevExpress instead sizes the exported columns from the view.
            int n = Math.Max(1, lines[0].Length), w = 9000 / n;
            var sb = new StringBuilder("{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 Arial;}}\\fs18\r\n");
            foreach (var l in lines)
            {
                sb.Append("\\trowd");
                for (int i = 1; i <= l.Length; i++) sb.Append("\\clbrdrt\\brdrs\\clbrdrb\\brdrs\\clbrdrl\\brdrs\\clbrdrr\\brdrs\\cellx").Append(i * w);
                sb.Append(string.Concat(l.Select(s => "\\pard\\intbl " + Esc(s) + "\\cell "))).Append("\\row\r\n");
            }
            File.WriteAllText(path, sb.Append("}").ToString(), Encoding.ASCII);
        }
        /// <summary>A landscape A4 table: header in bold, columns of equal share, text cut to its column.</summary>
        public static void Pdf(ColumnView view, string path)
        {
            var lines = Lines(view).ToList();
            var builder = new PdfDocumentBuilder();
            var font = builder.AddStandard14Font(Standard14Font.Helvetica);
            var bold = builder.AddStandard14Font(Standard14Font.HelveticaBold);
            const double size = 8, lineHeight = 12, margin = 30;
            PdfPageBuilder page = null;
            double y = 0, width = 0;
            int cols = Math.Max(1, lines[0].Length);
            for (int k = 0; k < lines.Count; k++)
            {
                if (page == null || y < margin)
                {
                    page = builder.AddPage(PageSize.A4, false);
                    width = page.PageSize.Width - 2 * margin;
                    y = page.PageSize.Height - margin;
                    if (k > 0) { Row(page, lines[0], bold, y, width / cols, size); y -= lineHeight; }
                }
                Row(page, lines[k], k == 0 ? bold : font, y, width / cols, size);
                y -= lineHeight;
            }
            File.WriteAllBytes(path, builder.Build());

            void Row(PdfPageBuilder p, string[] cells, PdfDocumentBuilder.AddedFont f, double top, double colWidth, double fontSize)
            {
                for (int i = 0; i < cells.Length; i++)
                {
                    // Any character outside printable ASCII, such as an accented letter, a tab or
                    // a line break, is drawn as a space here, whereas DevExpress's PDF export
                    // keeps such text.
                    var s = new string((cells[i] ?? "").Select(ch => ch >= 32 && ch < 127 ? ch : ' ').ToArray());
                    int max = Math.Max(1, (int)(colWidth / (fontSize * 0.5)));
                    if (s.Length > max) s = s.Substring(0, max);
                    if (s.Length > 0) p.AddText(s, fontSize, new PdfPoint(margin + i * colWidth, top - fontSize), f);
                }
            }
        }
    }
}
