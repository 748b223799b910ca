// Stand-in for DevExpress.Spreadsheet (Workbook, worksheets, cells, pictures) and
// DevExpress.XtraSpreadsheet.SpreadsheetControl: workbooks (.xlsx, .xltx, .xls) are read through ExcelDataReader
// into sheets of cell values; cells can be set, pictures placed in cells, and the sheets exported to PDF as
// grids through PdfPig. On screen the control is a plain DataGridView of the first sheet. Cell formats,
// formulas and saving back to a workbook file are not kept.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Office;
using ExcelDataReader;

namespace DevExpress.Spreadsheet
{
    public enum DocumentFormat { Undefined, Xlsx, Xls, Xltx, Xlsm, Xltm, Xlt, Csv, Text }

    public partial class SpreadsheetImageSource
    {
        internal Image Image;
        public static SpreadsheetImageSource FromFile(string fileName) =>
            new SpreadsheetImageSource { Image = Image.FromStream(new MemoryStream(File.ReadAllBytes(fileName))) };
    }

    /// <summary>A picture keeps its aspect ratio: setting one side scales the other.</summary>
    public partial class Picture
    {
        internal Image Image;
        internal Cell Anchor;
        float width, height;
        public float Width { get => width; set { if (width > 0) height = height * value / width; width = value; } }
        public float Height { get => height; set { if (height > 0) width = width * value / height; height = value; } }
    }

    public partial class PictureCollection : IEnumerable<Picture>
    {
        internal readonly List<Picture> List = new List<Picture>();

        /// <summary>Places the picture at the cell, sized in document units (1/300 inch) from its pixels at 96 dpi.</summary>
        public Picture AddPicture(SpreadsheetImageSource source, Cell topLeftCell)
        {
            var p = new Picture { Image = source.Image, Anchor = topLeftCell };
            p.Width = source.Image.Width * 300f / 96f;
            p.Height = source.Image.Height * 300f / 96f;
            List.Add(p);
            return p;
        }

        public int Count => List.Count;
        public Picture this[int index] => List[index];
        public IEnumerator<Picture> GetEnumerator() => List.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Cell
    {
        internal Cell(int row, int column) { RowIndex = row; ColumnIndex = column; }
        public int RowIndex { get; }
        public int ColumnIndex { get; }
        public object Value { get; set; }
        /// <summary>
        /// Kept on the cell but never drawn: ExportToPdf and SpreadsheetControl use only
        /// DisplayText, while DevExpress renders the fill.
        /// </summary>
        public Color FillColor { get; set; } = Color.Empty;
        /// <summary>
        /// Ignores any number format, unlike DevExpress. Dates show as short dates in the current
        /// culture, and other values go through Convert.ToString.
        /// </summary>
        public string DisplayText => Value is DateTime d ? d.ToShortDateString() : Convert.ToString(Value) ?? "";
    }

    public partial class CellCollection
    {
        internal readonly Dictionary<(int, int), Cell> Map = new Dictionary<(int, int), Cell>();

        public Cell this[int row, int column]
        {
            get
            {
                if (!Map.TryGetValue((row, column), out var c)) Map[(row, column)] = c = new Cell(row, column);
                return c;
            }
        }

        /// <summary>A cell by its A1 reference, e.g. "C3" or "AA10".</summary>
        public Cell this[string reference]
        {
            get
            {
                reference = reference.Replace("$", "").Trim().ToUpperInvariant();
                int i = 0, col = 0;
                while (i < reference.Length && char.IsLetter(reference[i])) col = col * 26 + (reference[i++] - 'A' + 1);
                if (col == 0 || !int.TryParse(reference.Substring(i), out int row) || row < 1) throw new ArgumentException("Not a cell reference: " + reference);
                return this[row - 1, col - 1];
            }
        }

        internal int RowCount => Map.Where(k => k.Value.Value != null && Convert.ToString(k.Value.Value) != "").Select(k => k.Key.Item1 + 1).DefaultIfEmpty(0).Max();
        internal int ColumnCount => Map.Where(k => k.Value.Value != null && Convert.ToString(k.Value.Value) != "").Select(k => k.Key.Item2 + 1).DefaultIfEmpty(0).Max();
    }

    public partial class Worksheet
    {
        internal Worksheet(string name) { Name = name; }
        public string Name { get; set; }
        public CellCollection Cells { get; } = new CellCollection();
        public PictureCollection Pictures { get; } = new PictureCollection();
        public Cell this[string reference] => Cells[reference];
    }

    public partial class WorksheetCollection : IEnumerable<Worksheet>
    {
        internal readonly List<Worksheet> List = new List<Worksheet>();
        public int Count => List.Count;
        public Worksheet this[int index] => List[index];
        public Worksheet this[string name] => List.First(w => string.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase));
        public Worksheet Add(string name) { var w = new Worksheet(name); List.Add(w); return w; }
        public IEnumerator<Worksheet> GetEnumerator() => List.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Workbook : IDisposable
    {
        public Workbook() { Worksheets.Add("Sheet1"); }

        public WorksheetCollection Worksheets { get; private set; } = new WorksheetCollection();

        /// <summary>Reads every sheet's cell values; xls and the OpenXml formats are told apart by content.</summary>
        public void LoadDocument(string fileName, DocumentFormat format)
        {
            var sheets = new WorksheetCollection();
            using (var stream = new MemoryStream(File.ReadAllBytes(fileName)))
            using (var reader = format == DocumentFormat.Csv ? ExcelReaderFactory.CreateCsvReader(stream) : ExcelReaderFactory.CreateReader(stream))
            {
                do
                {
                    var sheet = sheets.Add(reader.Name);
                    int row = 0;
                    while (reader.Read())
                    {
                        for (int c = 0; c < reader.FieldCount; c++)
                        {
                            var v = reader.GetValue(c);
                            if (v != null) sheet.Cells[row, c].Value = v;
                        }
                        row++;
                    }
                } while (reader.NextResult());
            }
            Worksheets = sheets;
        }

        /// <summary>
        /// Empty in this stub; cell changes apply at once.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }

        /// <summary>Each sheet with content becomes a grid of its used range, pictures in their cells.</summary>
        public void ExportToPdf(string fileName)
        {
            using (var stream = File.Create(fileName))
            using (var w = new OfficePdfWriter { Margin = 36 })
            {
                var blocks = new List<PdfBlock>();
                foreach (var sheet in Worksheets)
                {
                    int rows = Math.Max(sheet.Cells.RowCount, sheet.Pictures.List.Select(p => p.Anchor.RowIndex + 1).DefaultIfEmpty(0).Max());
                    int cols = Math.Max(sheet.Cells.ColumnCount, sheet.Pictures.List.Select(p => p.Anchor.ColumnIndex + 1).DefaultIfEmpty(0).Max());
                    if (rows == 0) continue;
                    if (blocks.Count > 0) blocks.Add(new PdfBlock { Paragraph = new PdfParagraph() });
                    var widths = new double[cols];
                    for (int c = 0; c < cols; c++)
                        widths[c] = Math.Min(160, 12 + 5 * Enumerable.Range(0, rows).Select(r => sheet.Cells.Map.TryGetValue((r, c), out var x) ? x.DisplayText.Length : 0).Max());
                    var grid = new List<List<PdfCell>>();
                    for (int r = 0; r < rows; r++)
                    {
                        var line = new List<PdfCell>();
                        for (int c = 0; c < cols; c++)
                        {
                            var p = new PdfParagraph();
                            if (sheet.Cells.Map.TryGetValue((r, c), out var cell) && cell.DisplayText.Length > 0)
                                p.Runs.Add(new PdfRun { Text = cell.DisplayText, Size = 9 });
                            foreach (var pic in sheet.Pictures.List.Where(x => x.Anchor.RowIndex == r && x.Anchor.ColumnIndex == c))
                                p.Runs.Add(new PdfRun { Image = pic.Image, ImageWidth = pic.Width * 72 / 300, ImageHeight = pic.Height * 72 / 300 });
                            line.Add(new PdfCell { Blocks = { new PdfBlock { Paragraph = p } }, Width = widths[c] });
                        }
                        grid.Add(line);
                    }
                    blocks.Add(new PdfBlock { Rows = grid });
                }
                w.Flow(blocks);
                var bytes = w.Build();
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        public void Dispose() { }
    }
}

namespace DevExpress.XtraSpreadsheet
{
    using DevExpress.Spreadsheet;

    /// <summary>Shows the first sheet's cells in a plain grid.</summary>
    public partial class SpreadsheetControl : Control
    {
        readonly DataGridView grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, ReadOnly = true, RowHeadersVisible = false };

        public SpreadsheetControl() { Controls.Add(grid); }

        public Workbook Document { get; } = new Workbook();
        /// <summary>
        /// Ignored here: the grid is built read-only and stays so whatever this is set to.
        /// </summary>
        public bool ReadOnly { get; set; }

        public void LoadDocument(string fileName)
        {
            Document.LoadDocument(fileName, DocumentFormat.Undefined);
            var sheet = Document.Worksheets[0];
            int rows = sheet.Cells.RowCount, cols = sheet.Cells.ColumnCount;
            grid.Rows.Clear();
            grid.ColumnCount = cols;
            // Columns past Z get headers such as C27 instead of the AA, AB lettering of the
            // DevExpress control.
            for (int c = 0; c < cols; c++) grid.Columns[c].HeaderText = c < 26 ? ((char)('A' + c)).ToString() : "C" + (c + 1);
            for (int r = 0; r < rows; r++)
                grid.Rows.Add(Enumerable.Range(0, cols).Select(c => sheet.Cells.Map.TryGetValue((r, c), out var x) ? (object)x.DisplayText : "").ToArray());
        }

        public void ExportToPdf(string fileName) => Document.ExportToPdf(fileName);
    }
}
