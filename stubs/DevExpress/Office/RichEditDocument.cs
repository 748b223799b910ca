// Stand-in for DevExpress.XtraRichEdit.API.Native (the rich-text document model), written from its callers:
// a document is a flat run of characters with their format, in which tables, images and text-box shapes
// stand as marked elements. Search, replace, inserts, character and paragraph formatting and table filling
// work on it for real; a position points at the element it stands before, so it stays valid while text
// is inserted elsewhere.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;

namespace DevExpress.XtraRichEdit.API.Native
{
    [Flags]
    public enum SearchOptions { None = 0, CaseSensitive = 1, WholeWord = 2 }
    public enum AutoFitBehaviorType { AutoFitToContents, AutoFitToWindow, FixedColumnWidth }
    public enum TableLayoutType { Autofit, Fixed }
    public enum TableBorderLineStyle { Nil = -1, None = 0, Single, Thick, Double, Dotted, Dashed, DotDash, DotDotDash, Triple, ThinThickSmallGap, ThickThinSmallGap, Wave, DoubleWave, DashSmallGap, DashDotStroked, ThreeDEmboss, ThreeDEngrave, Outset, Inset }
    public enum ParagraphAlignment { Left, Right, Center, Justify }
    public enum WidthType { None, Auto, FiftiethsOfPercent, Fixed }
    public enum TableCellVerticalAlignment { Top, Center, Bottom }
    public enum TableHorizontalAlignment { Left, Center, Right, Both }
    public enum TableRowAlignment { Left, Center, Right, Both }
    public enum HeaderFooterType { First, Odd, Even, Primary = Odd }

    /// <summary>One character of a document, or a marked element (paragraph mark '\n', line break '\v',
    /// image, shape, table and cell boundaries).</summary>
    internal sealed partial class DocElem
    {
        public char Ch;
        public bool Bold, Italic;
        public float Size;
        public ParagraphAlignment Align;
        public Image Image;
        public float ImageWidth, ImageHeight;
        public Shape Shape;
        public Table TableStart, TableEnd;
        public TableCell CellStart, CellEnd;

        public bool IsText => Image == null && Shape == null && TableStart == null && TableEnd == null && CellStart == null && CellEnd == null;
        public bool EndsParagraph => Ch == '\n' || CellEnd != null;
        public char SearchChar => IsText ? Ch : '\u0001';
        public DocElem Like(char c) => new DocElem { Ch = c, Bold = Bold, Italic = Italic, Size = Size };
    }

    public partial class DocumentPosition
    {
        internal readonly SubDocument Doc;
        internal readonly DocElem Before;
        internal DocumentPosition(SubDocument doc, DocElem before) { Doc = doc; Before = before; }
    }

    public partial class DocumentRange
    {
        internal readonly SubDocument Doc;
        internal readonly DocElem First, Last;
        internal readonly DocElem After;
        internal DocumentRange(SubDocument doc, DocElem first, DocElem last, DocElem after)
        {
            Doc = doc; First = first; Last = last; After = after;
        }
        public DocumentPosition Start => new DocumentPosition(Doc, First ?? After);
    }

    public partial class CharacterProperties
    {
        internal DocumentRange Range;
        public bool? Bold { get; set; }
        public bool? Italic { get; set; }
        public float? FontSize { get; set; }
    }

    public partial class ParagraphProperties
    {
        internal DocumentRange Range;
        public ParagraphAlignment? Alignment { get; set; }
    }

    public partial class SubDocument
    {
        // Always ends with the final paragraph mark.
        internal readonly List<DocElem> Elems = new List<DocElem> { new DocElem { Ch = '\n' } };
        internal readonly List<Table> TableList = new List<Table>();

        internal int IndexOf(DocumentPosition pos)
        {
            if (pos == null || pos.Doc != this) throw new ArgumentException("The position does not belong to this document.");
            int i = Elems.IndexOf(pos.Before);
            if (i < 0) throw new InvalidOperationException("The position is no longer in the document.");
            return i;
        }

        internal DocumentRange RangeOf(int start, int count) =>
            count <= 0 ? new DocumentRange(this, null, null, Elems[start]) : new DocumentRange(this, Elems[start], Elems[start + count - 1], Elems[start + count]);

        public DocumentRange Range => RangeOf(0, Elems.Count - 1);

        internal string SearchText()
        {
            var sb = new StringBuilder(Elems.Count);
            foreach (var e in Elems) sb.Append(e.SearchChar);
            return sb.ToString();
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_';

        internal List<int> Find(string text, SearchOptions options)
        {
            var found = new List<int>();
            if (string.IsNullOrEmpty(text)) return found;
            string all = SearchText();
            var cmp = (options & SearchOptions.CaseSensitive) != 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            int i = 0;
            while ((i = all.IndexOf(text, i, cmp)) >= 0)
            {
                int end = i + text.Length;
                bool whole = (options & SearchOptions.WholeWord) == 0
                    || ((i == 0 || !IsWordChar(text[0]) || !IsWordChar(all[i - 1]))
                        && (end >= all.Length || !IsWordChar(text[text.Length - 1]) || !IsWordChar(all[end])));
                if (whole) { found.Add(i); i = end; } else i++;
            }
            return found;
        }

        public DocumentRange[] FindAll(string textToFind, SearchOptions options) =>
            Find(textToFind, options).Select(i => RangeOf(i, textToFind.Length)).ToArray();

        public int ReplaceAll(string textToFind, string replaceWith, SearchOptions options)
        {
            var hits = Find(textToFind, options).Select(i => Elems[i]).ToList();
            foreach (var first in hits)
            {
                int i = Elems.IndexOf(first);
                Elems.RemoveRange(i, textToFind.Length);
                Elems.InsertRange(i, Chars(replaceWith ?? "", first, false));
            }
            return hits.Count;
        }

        // New text takes the format of the element it goes before, or of the text before it.
        DocElem FormatAt(int i)
        {
            for (int k = i; k >= 0 && k >= i - 1; k--)
                if (k < Elems.Count && Elems[k].IsText && Elems[k].Ch != '\n') return Elems[k];
            return new DocElem();
        }

        internal static List<DocElem> Chars(string text, DocElem format, bool singleLine)
        {
            var list = new List<DocElem>(text.Length);
            text = text.Replace("\r\n", "\n").Replace('\r', '\n');
            foreach (char c in text)
            {
                var e = format.Like(singleLine && (c == '\n' || c == '\v') ? ' ' : c);
                if (c == '\n' && !singleLine) e.Align = format.Align;
                list.Add(e);
            }
            return list;
        }

        internal DocumentRange InsertElems(DocumentPosition pos, List<DocElem> elems)
        {
            int i = IndexOf(pos);
            Elems.InsertRange(i, elems);
            return RangeOf(i, elems.Count);
        }

        public DocumentRange InsertText(DocumentPosition pos, string text) => InsertElems(pos, Chars(text ?? "", FormatAt(IndexOf(pos)), false));

        public DocumentRange InsertSingleLineText(DocumentPosition pos, string text) => InsertElems(pos, Chars(text ?? "", FormatAt(IndexOf(pos)), true));

        public DocumentRange InsertHtmlText(DocumentPosition pos, string htmlText)
        {
            var scratch = new SubDocument();
            Office.OfficeFormats.ReadHtml(scratch, htmlText ?? "");
            var elems = scratch.Elems.Take(scratch.Elems.Count - 1).ToList();
            return InsertElems(pos, elems);
        }

        internal string TextOf(int start, int count)
        {
            var sb = new StringBuilder();
            for (int i = start; i < start + count; i++)
            {
                var e = Elems[i];
                if (e.CellEnd != null) sb.Append(e.CellEnd.IsLastInRow ? "\r\n" : "\t");
                else if (e.Ch == '\n') sb.Append("\r\n");
                else if (e.IsText) sb.Append(e.Ch);
            }
            return sb.ToString();
        }

        public string Text => TextOf(0, Elems.Count - 1);

        public CharacterProperties BeginUpdateCharacters(DocumentRange range) => new CharacterProperties { Range = range };

        public void EndUpdateCharacters(CharacterProperties cp)
        {
            if (cp?.Range?.First == null) return;
            int a = Elems.IndexOf(cp.Range.First), b = Elems.IndexOf(cp.Range.Last);
            for (int i = a; i >= 0 && i <= b; i++)
            {
                var e = Elems[i];
                if (cp.Bold.HasValue) e.Bold = cp.Bold.Value;
                if (cp.Italic.HasValue) e.Italic = cp.Italic.Value;
                if (cp.FontSize.HasValue) e.Size = cp.FontSize.Value;
            }
        }

        public ParagraphProperties BeginUpdateParagraphs(DocumentRange range) => new ParagraphProperties { Range = range };

        // Sets each paragraph that the range touches, up to the mark that ends the last one.
        public void EndUpdateParagraphs(ParagraphProperties pp)
        {
            if (pp?.Range == null || !pp.Alignment.HasValue) return;
            int a = Elems.IndexOf(pp.Range.First ?? pp.Range.After);
            for (int i = Math.Max(a, 0); i < Elems.Count; i++)
            {
                if (!Elems[i].EndsParagraph) continue;
                Elems[i].Align = pp.Alignment.Value;
                if (pp.Range.First == null || i >= Elems.IndexOf(pp.Range.Last)) break;
            }
        }

        public TableCollection Tables => new TableCollection(this);
        public DocumentImageCollection Images => new DocumentImageCollection(this);
        public ShapeCollection Shapes => new ShapeCollection(this);
    }

    public partial class Document : SubDocument
    {
        internal readonly List<Section> SectionList = new List<Section>();
        public Document() { SectionList.Add(new Section()); }
        public SectionCollection Sections => new SectionCollection(SectionList);
    }

    public partial class Section
    {
        internal SubDocument Header, Footer;
        /// <summary>
        /// The type argument is ignored here: a section holds a single header and a single footer
        /// whatever type is asked for, unlike DevExpress, which keeps first-page, odd and even
        /// headers and footers apart.
        /// </summary>
        public bool HasHeader(HeaderFooterType type) => Header != null;
        public bool HasFooter(HeaderFooterType type) => Footer != null;
        public SubDocument BeginUpdateHeader() => Header ?? (Header = new SubDocument());
        /// <summary>
        /// Empty in this stub: edits to the header's SubDocument take effect as they are made, so
        /// this call changes nothing.
        /// </summary>
        public void EndUpdateHeader(SubDocument document) { }
        public SubDocument BeginUpdateFooter() => Footer ?? (Footer = new SubDocument());
        public void EndUpdateFooter(SubDocument document) { }
    }

    public partial class SectionCollection : IEnumerable<Section>
    {
        readonly List<Section> list;
        internal SectionCollection(List<Section> sections) { list = sections; }
        public IEnumerator<Section> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class DocumentImage
    {
        internal DocElem Elem;
        public Image Image => Elem.Image;
    }

    public partial class DocumentImageCollection
    {
        readonly SubDocument doc;
        internal DocumentImageCollection(SubDocument d) { doc = d; }
        public DocumentImage Insert(DocumentPosition pos, Image image)
        {
            var e = new DocElem { Ch = '\uFFFC', Image = image };
            doc.InsertElems(pos, new List<DocElem> { e });
            return new DocumentImage { Elem = e };
        }
    }

    public partial class TextBox
    {
        public SubDocument Document { get; } = new SubDocument();
    }

    public partial class ShapeFormat
    {
        public TextBox TextBox { get; internal set; }
    }

    public partial class Shape
    {
        public ShapeFormat ShapeFormat { get; } = new ShapeFormat();
    }

    public partial class ShapeCollection : IEnumerable<Shape>
    {
        readonly SubDocument doc;
        internal ShapeCollection(SubDocument d) { doc = d; }
        public IEnumerator<Shape> GetEnumerator() => doc.Elems.Where(e => e.Shape != null).Select(e => e.Shape).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class TableBorder
    {
        public TableBorderLineStyle LineStyle { get; set; } = TableBorderLineStyle.Single;
        public float LineThickness { get; set; } = 0.5f;
    }

    public partial class TableBorders
    {
        public TableBorder Left { get; } = new TableBorder();
        public TableBorder Right { get; } = new TableBorder();
        public TableBorder Top { get; } = new TableBorder();
        public TableBorder Bottom { get; } = new TableBorder();
        public TableBorder InsideHorizontalBorder { get; } = new TableBorder();
        public TableBorder InsideVerticalBorder { get; } = new TableBorder();
        internal bool Any => new[] { Left, Right, Top, Bottom, InsideHorizontalBorder, InsideVerticalBorder }.Any(b => b.LineStyle > TableBorderLineStyle.None);
    }

    public partial class TableCell
    {
        internal readonly DocElem StartMark = new DocElem { Ch = '\u0001' }, EndMark = new DocElem { Ch = '\u0001' };
        internal TableRow OwnerRow;
        internal int Span = 1;
        internal TableCell() { StartMark.CellStart = this; EndMark.CellEnd = this; }
        internal bool IsLastInRow => OwnerRow == null || OwnerRow.CellList.LastOrDefault() == this;
        internal SubDocument Doc => OwnerRow.Table.Doc;

        /// <summary>The cell's content, between its start and end marks.</summary>
        public DocumentRange Range
        {
            get
            {
                int a = Doc.Elems.IndexOf(StartMark), b = Doc.Elems.IndexOf(EndMark);
                return Doc.RangeOf(a + 1, b - a - 1);
            }
        }
        public TableRow Row => OwnerRow;
        public WidthType PreferredWidthType { get; set; } = WidthType.Auto;
        public float PreferredWidth { get; set; }
        public TableCellVerticalAlignment VerticalAlignment { get; set; }
        public bool WordWrap { get; set; } = true;
    }

    public partial class TableCellCollection : IEnumerable<TableCell>
    {
        readonly TableRow row;
        internal TableCellCollection(TableRow r) { row = r; }
        public int Count => row.CellList.Count;
        public TableCell this[int index] => row.CellList[index];
        public IEnumerator<TableCell> GetEnumerator() => row.CellList.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class TableRow
    {
        internal readonly List<TableCell> CellList = new List<TableCell>();
        internal Table Table;
        public TableCellCollection Cells => new TableCellCollection(this);
        public TableCell this[int column] => CellList[column];
        public int Index => Table.RowList.IndexOf(this);
        public TableRowAlignment TableRowAlignment { get; set; }

        /// <summary>Takes the row's cells and their content out of the document; the last row takes the table.</summary>
        public void Delete()
        {
            var elems = Table.Doc.Elems;
            int a = elems.IndexOf(CellList[0].StartMark), b = elems.IndexOf(CellList[CellList.Count - 1].EndMark);
            elems.RemoveRange(a, b - a + 1);
            Table.RowList.Remove(this);
            if (Table.RowList.Count == 0)
            {
                elems.Remove(Table.StartMark);
                elems.Remove(Table.EndMark);
                Table.Doc.TableList.Remove(Table);
            }
        }
    }

    public partial class TableRowCollection : IEnumerable<TableRow>
    {
        readonly Table table;
        internal TableRowCollection(Table t) { table = t; }
        public int Count => table.RowList.Count;
        public TableRow this[int index] => table.RowList[index];
        public TableRow First => table.RowList.FirstOrDefault();
        public IEnumerator<TableRow> GetEnumerator() => table.RowList.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Table
    {
        internal readonly DocElem StartMark = new DocElem { Ch = '\u0001' }, EndMark = new DocElem { Ch = '\u0001' };
        internal readonly List<TableRow> RowList = new List<TableRow>();
        internal readonly SubDocument Doc;
        internal Table(SubDocument doc) { Doc = doc; StartMark.TableStart = this; EndMark.TableEnd = this; }

        public TableRowCollection Rows => new TableRowCollection(this);
        public TableCell this[int row, int column] => RowList[row].CellList[column];
        public TableCell Cell(int row, int column) => this[row, column];
        public TableBorders Borders { get; } = new TableBorders();
        public TableLayoutType TableLayout { get; set; }
        public TableHorizontalAlignment HorizontalAlignment { get; set; }
        public WidthType PreferredWidthType { get; set; } = WidthType.Auto;
        public float PreferredWidth { get; set; }
        public DocumentRange Range
        {
            get
            {
                int a = Doc.Elems.IndexOf(StartMark), b = Doc.Elems.IndexOf(EndMark);
                return Doc.RangeOf(a, b - a + 1);
            }
        }
        /// <summary>
        /// Both do nothing in this stub; every change to the table applies at once instead of being
        /// held until EndUpdate as in DevExpress.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }

        /// <summary>Joins, in each row from mergeFrom's to mergeTo's, the cells of their columns into the
        /// leftmost one: their content moves there and the others go.</summary>
        public void MergeCells(TableCell mergeFrom, TableCell mergeTo)
        {
            int r1 = Math.Min(mergeFrom.Row.Index, mergeTo.Row.Index), r2 = Math.Max(mergeFrom.Row.Index, mergeTo.Row.Index);
            int f = mergeFrom.Row.CellList.IndexOf(mergeFrom), t = mergeTo.Row.CellList.IndexOf(mergeTo);
            int c1 = Math.Min(f, t), c2 = Math.Max(f, t);
            var elems = Doc.Elems;
            // Rows are not joined with each other here: each row in the span keeps its own merged
            // cell, where DevExpress would also merge the cells vertically into one.
            for (int r = r1; r <= r2; r++)
            {
                var row = RowList[r];
                var keep = row.CellList[c1];
                foreach (var cell in row.CellList.GetRange(c1 + 1, Math.Min(c2, row.CellList.Count - 1) - c1))
                {
                    int a = elems.IndexOf(cell.StartMark), b = elems.IndexOf(cell.EndMark);
                    var content = elems.GetRange(a + 1, b - a - 1);
                    elems.RemoveRange(a, b - a + 1);
                    elems.InsertRange(elems.IndexOf(keep.EndMark), content);
                    keep.Span += cell.Span;
                    row.CellList.Remove(cell);
                }
            }
        }
    }

    public partial class TableCollection : IEnumerable<Table>
    {
        readonly SubDocument doc;
        internal TableCollection(SubDocument d) { doc = d; }
        public int Count => doc.TableList.Count;
        public Table this[int index] => doc.TableList[index];
        public IEnumerator<Table> GetEnumerator() => doc.TableList.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>Puts a table of empty cells at the position. A position inside a paragraph splits it,
        /// so that the table stands between the two halves.</summary>
        public Table Create(DocumentPosition pos, int rowCount, int columnCount, AutoFitBehaviorType autoFitBehavior)
        {
            int i = doc.IndexOf(pos);
            var elems = new List<DocElem>();
            if (i > 0 && !doc.Elems[i - 1].EndsParagraph && doc.Elems[i - 1].TableEnd == null && doc.Elems[i - 1].CellStart == null)
                elems.Add(new DocElem { Ch = '\n' });
            var t = new Table(doc);
            elems.Add(t.StartMark);
            for (int r = 0; r < rowCount; r++)
            {
                var row = new TableRow { Table = t };
                t.RowList.Add(row);
                for (int c = 0; c < columnCount; c++)
                {
                    var cell = new TableCell { OwnerRow = row };
                    row.CellList.Add(cell);
                    elems.Add(cell.StartMark);
                    elems.Add(cell.EndMark);
                }
            }
            elems.Add(t.EndMark);
            doc.Elems.InsertRange(i, elems);
            doc.TableList.Add(t);
            return t;
        }
    }
}
