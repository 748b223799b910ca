// Stand-in for the DevExpress rich-text importers and exporters: reads RTF (a plain reader of its own:
// text, character and paragraph format, tables, pictures, headers, footers, text boxes), .docx (through
// DocumentFormat.OpenXml), HTML and plain text into the stand-in document model, writes it back as .docx,
// HTML or text, and hands it to OfficePdfWriter for PDF.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using DevExpress.XtraRichEdit.API.Native;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace DevExpress.Office
{
    /// <summary>Appends paragraphs, tables, images and shapes to a (cleared) subdocument.</summary>
    internal sealed partial class DocBuilder
    {
        readonly SubDocument doc;
        readonly List<DocElem> e;
        public bool Bold, Italic;
        public float Size;
        public ParagraphAlignment Align;
        Table table; TableRow row; TableCell cell;
        readonly Stack<(Table, TableRow, TableCell)> outer = new Stack<(Table, TableRow, TableCell)>();

        public DocBuilder(SubDocument d)
        {
            doc = d; e = d.Elems;
            e.Clear(); d.TableList.Clear();
        }

        DocElem New(char c) => new DocElem { Ch = c, Bold = Bold, Italic = Italic, Size = Size };
        public bool InTable => table != null;
        public bool InCell => cell != null;
        public TableRow Row => row;

        public void Text(string s)
        {
            foreach (char c in s)
            {
                if (c == '\n') Paragraph();
                else if (c != '\r') e.Add(New(c));
            }
        }

        public void Paragraph() { var m = New('\n'); m.Align = Align; e.Add(m); }
        public void Break() => e.Add(New('\v'));
        public void Image(Image img, float width = 0, float height = 0) => e.Add(new DocElem { Ch = '\uFFFC', Image = img, ImageWidth = width, ImageHeight = height });

        public SubDocument Shape()
        {
            var s = new Shape();
            s.ShapeFormat.TextBox = new TextBox();
            e.Add(new DocElem { Ch = '\uFFFC', Shape = s });
            return s.ShapeFormat.TextBox.Document;
        }

        public void BeginTable()
        {
            if (table != null) outer.Push((table, row, cell));
            table = new Table(doc); row = null; cell = null;
            doc.TableList.Add(table);
            e.Add(table.StartMark);
        }

        public void BeginRow()
        {
            if (table == null) BeginTable();
            if (cell != null) EndCell();
            row = new TableRow { Table = table };
            table.RowList.Add(row);
        }

        public TableCell BeginCell()
        {
            if (row == null) BeginRow();
            cell = new TableCell { OwnerRow = row };
            row.CellList.Add(cell);
            e.Add(cell.StartMark);
            return cell;
        }

        // The cell's last paragraph ends with the cell's own end mark.
        public TableCell EndCell()
        {
            if (cell == null) BeginCell();
            var c = cell;
            var last = e[e.Count - 1];
            if (last.Ch == '\n' && last.IsText) { c.EndMark.Align = last.Align; e.RemoveAt(e.Count - 1); }
            else c.EndMark.Align = Align;
            e.Add(c.EndMark);
            cell = null;
            return c;
        }

        public void EndRow()
        {
            if (cell != null) EndCell();
            row = null;
        }

        public void EndTable()
        {
            if (table == null) return;
            if (row != null) EndRow();
            if (table.RowList.Count == 0) { e.Remove(table.StartMark); doc.TableList.Remove(table); }
            else e.Add(table.EndMark);
            table = null;
            if (outer.Count > 0) (table, row, cell) = outer.Pop();
        }

        public void Finish()
        {
            while (table != null) EndTable();
            if (e.Count == 0 || e[e.Count - 1].Ch != '\n' || !e[e.Count - 1].IsText) Paragraph();
        }
    }

    internal static partial class OfficeFormats
    {
        /// <summary>Reads a file by its content (RTF, a .docx package, HTML) or else as plain text.</summary>
        public static void Read(Document doc, byte[] data, string extension)
        {
            string head = Encoding.ASCII.GetString(data, 0, Math.Min(data.Length, 16)).TrimStart('\uFEFF', ' ', '\r', '\n', '\t', '\u00EF', '\u00BB', '\u00BF');
            extension = (extension ?? "").ToLowerInvariant();
            // Every document read here is rebuilt as a single section, and the RTF \sect and \page
            // words only end a paragraph in this stub, whereas DevExpress's Rich Edit importers
            // keep section breaks and page breaks.
            doc.SectionList.Clear();
            doc.SectionList.Add(new Section());
            // A Word 97-2003 binary (.doc) file throws NotSupportedException in this stub, unlike
            // DevExpress's Rich Edit, which imports that format.
            if (head.StartsWith("{\\rtf"))
                ReadRtf(doc, Encoding.GetEncoding(28591).GetString(data));
            else if (head.StartsWith("PK"))
                using (var ms = new MemoryStream(data)) ReadDocx(doc, ms);
            else if (data.Length > 8 && data[0] == 0xD0 && data[1] == 0xCF && data[2] == 0x11 && data[3] == 0xE0)
                throw new NotSupportedException("Word 97-2003 (.doc) documents cannot be opened here; save the file as .docx or .rtf.");
            else if (extension == ".html" || extension == ".htm" || head.StartsWith("<"))
                ReadHtml(doc, Decode(data));
            else
                ReadText(doc, Decode(data));
        }

        static string Decode(byte[] data)
        {
            using (var r = new StreamReader(new MemoryStream(data), Encoding.UTF8, true)) return r.ReadToEnd();
        }

        public static void ReadText(SubDocument doc, string text)
        {
            var b = new DocBuilder(doc);
            b.Text(text.Replace("\r\n", "\n").Replace('\r', '\n'));
            b.Finish();
        }

        // ---------------------------------------------------------------- RTF
        sealed partial class RtfState
        {
            public bool Bold, Italic, InTable, Skip, Picture;
            public float Size;
            public ParagraphAlignment Align;
            public int Uc = 1;
            public DocBuilder B;
            public RtfState Clone() => (RtfState)MemberwiseClone();
        }

        /// <summary>
        /// Font and color tables, footnotes, annotations, and first-page or left-page headers and
        /// footers are skipped whole here, so those parts and the fonts and colors of the text are
        /// dropped. DevExpress's RTF importer keeps them.
        /// </summary>
        static readonly HashSet<string> RtfSkipped = new HashSet<string> {
            "fonttbl", "colortbl", "stylesheet", "info", "listtable", "listoverridetable", "rsidtbl", "generator", "xmlnstbl",
            "themedata", "colorschememapping", "datastore", "latentstyles", "fldinst", "nonshppict", "shprslt", "sp",
            "footnote", "annotation", "pntxta", "pntxtb", "headerl", "headerf", "footerl", "footerf", "filetbl", "revtbl", "objdata" };

        public static void ReadRtf(Document doc, string rtf)
        {
            var main = new DocBuilder(doc);
            var cur = new RtfState { B = main, Size = 0 };
            var stack = new Stack<RtfState>();
            var cellx = new List<int>();
            var pict = new StringBuilder();
            int pictW = 0, pictH = 0, codePage = 1252, skipChars = 0;
            bool ignorable = false, groupStart = false;
            int i = 0, n = rtf.Length;

            void Prepare()
            {
                var b = cur.B;
                if (cur.InTable) { if (!b.InCell) b.BeginCell(); }
                else if (b.InTable) b.EndTable();
                b.Bold = cur.Bold; b.Italic = cur.Italic; b.Size = cur.Size; b.Align = cur.Align;
            }
            void Emit(string s)
            {
                if (cur.Skip || cur.Picture) return;
                if (skipChars > 0) { skipChars--; return; }
                Prepare();
                cur.B.Text(s);
            }
            void EndCell()
            {
                if (cur.Skip) return;
                var b = cur.B;
                if (!b.InCell) { b.Align = cur.Align; b.BeginCell(); }
                var c = b.EndCell();
                int k = c.OwnerRow.CellList.Count - 1;
                if (k < cellx.Count)
                {
                    c.PreferredWidthType = WidthType.Fixed;
                    c.PreferredWidth = (cellx[k] - (k > 0 ? cellx[k - 1] : 0)) * 300f / 1440f;
                }
            }

            while (i < n)
            {
                char c = rtf[i];
                if (c == '{')
                {
                    stack.Push(cur); cur = cur.Clone(); i++; groupStart = true; continue;
                }
                if (c == '}')
                {
                    if (cur.Picture && !cur.Skip && pict.Length > 0 && stack.Count > 0 && !stack.Peek().Picture)
                    {
                        var img = PictureOf(pict.ToString());
                        var saved = cur;
                        cur = stack.Peek();
                        if (img != null && !cur.Skip) { Prepare(); cur.B.Image(img, pictW / 20f, pictH / 20f); }
                        cur = saved;
                        pict.Clear();
                    }
                    if (stack.Count > 0 && stack.Peek().B != cur.B) cur.B.Finish();
                    cur = stack.Count > 0 ? stack.Pop() : cur;
                    i++; groupStart = false; continue;
                }
                if (c == '\\' && i + 1 < n)
                {
                    char d = rtf[i + 1];
                    if (!char.IsLetter(d))
                    {
                        i += 2;
                        if (d == '\'' && i + 1 < n)
                        {
                            int code = int.Parse(rtf.Substring(i, 2), NumberStyles.HexNumber);
                            i += 2;
                            Emit(Encoding.GetEncoding(codePage).GetString(new[] { (byte)code }));
                        }
                        else if (d == '*') ignorable = true;
                        else if (d == '~') Emit("\u00A0");
                        else if (d == '_') Emit("-");
                        else if (d == '\\' || d == '{' || d == '}') Emit(d.ToString());
                        else if (d == '\n' || d == '\r') { if (!cur.Skip) { Prepare(); cur.B.Paragraph(); } }
                        continue;
                    }
                    int s = ++i;
                    while (i < n && char.IsLetter(rtf[i])) i++;
                    string word = rtf.Substring(s, i - s);
                    int? param = null;
                    int ps = i;
                    if (i < n && (rtf[i] == '-' || char.IsDigit(rtf[i])))
                    {
                        i++;
                        while (i < n && char.IsDigit(rtf[i])) i++;
                        param = int.Parse(rtf.Substring(ps, i - ps), CultureInfo.InvariantCulture);
                    }
                    if (i < n && rtf[i] == ' ') i++;
                    bool wasGroupStart = groupStart; groupStart = false;
                    bool wasIgnorable = ignorable; ignorable = false;
                    if (cur.Picture) { if (wasGroupStart && wasIgnorable) cur.Skip = true; else Picture(word, param); continue; }
                    switch (word)
                    {
                        case "ansicpg": codePage = param ?? 1252; break;
                        case "par": if (!cur.Skip) { Prepare(); cur.B.Paragraph(); } break;
                        case "line": Emit("\v"); break;
                        case "tab": Emit("\t"); break;
                        case "emdash": Emit("\u2014"); break;
                        case "endash": Emit("\u2013"); break;
                        case "bullet": Emit("\u2022"); break;
                        case "lquote": Emit("\u2018"); break;
                        case "rquote": Emit("\u2019"); break;
                        case "ldblquote": Emit("\u201C"); break;
                        case "rdblquote": Emit("\u201D"); break;
                        case "u":
                            if (param.HasValue && !cur.Skip) { int v = param.Value < 0 ? param.Value + 65536 : param.Value; Emit(((char)v).ToString()); skipChars = cur.Uc; }
                            break;
                        case "uc": cur.Uc = param ?? 1; break;
                        case "pard": cur.Align = ParagraphAlignment.Left; cur.InTable = false; break;
                        case "plain": cur.Bold = false; cur.Italic = false; cur.Size = 0; break;
                        case "b": cur.Bold = param != 0; break;
                        case "i": cur.Italic = param != 0; break;
                        case "fs": cur.Size = (param ?? 24) / 2f; break;
                        case "ql": cur.Align = ParagraphAlignment.Left; break;
                        case "qc": cur.Align = ParagraphAlignment.Center; break;
                        case "qr": cur.Align = ParagraphAlignment.Right; break;
                        case "qj": cur.Align = ParagraphAlignment.Justify; break;
                        case "intbl": cur.InTable = true; break;
                        case "trowd": cellx.Clear(); break;
                        case "cellx": cellx.Add(param ?? 0); break;
                        case "cell": EndCell(); break;
                        case "row": if (!cur.Skip) cur.B.EndRow(); break;
                        // In this stub, the cell end of a nested table becomes a tab in the outer
                        // cell's text, whereas DevExpress's RTF importer builds nested tables.
                        case "nestcell": Emit("\t"); break;
                        case "page": case "sect": if (!cur.Skip) { Prepare(); cur.B.Paragraph(); } break;
                        case "pict":
                            cur.Picture = true; pict.Clear(); pictW = pictH = 0; pictFormat = null;
                            break;
                        case "header": case "headerr": case "footer": case "footerr":
                            if (wasGroupStart && !cur.Skip)
                            {
                                var sec = doc.SectionList[0];
                                bool header = word.StartsWith("header");
                                if ((header ? sec.Header : sec.Footer) == null)
                                {
                                    var sub = header ? sec.BeginUpdateHeader() : sec.BeginUpdateFooter();
                                    cur.B = new DocBuilder(sub); cur.InTable = false;
                                }
                                else cur.Skip = true;
                            }
                            break;
                        case "shpinst": cur.Skip = true; break;
                        case "shptxt":
                            if (stack.Count > 1 && !stack.ElementAt(1).Skip)
                            {
                                var owner = stack.ElementAt(1);
                                var saved = cur; cur = owner; Prepare(); cur = saved;
                                cur.B = new DocBuilder(owner.B.Shape());
                                cur.Skip = false; cur.InTable = false;
                            }
                            break;
                        case "shppict": break;
                        default:
                            if (wasGroupStart && (wasIgnorable || RtfSkipped.Contains(word))) cur.Skip = true;
                            break;
                    }
                    continue;
                }
                i++;
                if (c == '\r' || c == '\n') continue;
                if (cur.Picture) { if (!cur.Skip && Uri.IsHexDigit(c)) pict.Append(c); continue; }
                Emit(c.ToString());
            }
            main.Finish();

            void Picture(string word, int? param)
            {
                // In this stub, only PNG and JPEG pictures are kept. EMF and WMF pictures are
                // skipped along with PICT ones, whereas DevExpress's RTF importer loads EMF and
                // WMF pictures too.
                if (word == "picwgoal") pictW = param ?? 0;
                else if (word == "pichgoal") pictH = param ?? 0;
                else if (word == "pngblip" || word == "jpegblip") pictFormat = word;
                else if (word == "emfblip" || word == "wmetafile" || word == "macpict") cur.Skip = true;
            }
        }

        [ThreadStatic] static string pictFormat;

        static Image PictureOf(string hex)
        {
            if (pictFormat == null) return null;
            var bytes = new byte[hex.Length / 2];
            for (int k = 0; k < bytes.Length; k++) bytes[k] = Convert.ToByte(hex.Substring(2 * k, 2), 16);
            try { return Image.FromStream(new MemoryStream(bytes)); } catch (ArgumentException) { return null; }
        }

        // ---------------------------------------------------------------- DOCX
        public static void ReadDocx(Document doc, Stream stream)
        {
            using (var wd = WordprocessingDocument.Open(stream, false))
            {
                var main = wd.MainDocumentPart;
                var b = new DocBuilder(doc);
                DocxBlocks(b, main.Document.Body.ChildElements, main);
                b.Finish();
                var sect = main.Document.Body.Elements<W.SectionProperties>().LastOrDefault();
                var section = doc.SectionList[0];
                // Only the default header and footer of the last section properties are read here,
                // so first-page and even-page ones are dropped. DevExpress's .docx importer
                // imports those as well.
                foreach (var hr in sect?.Elements<W.HeaderReference>() ?? Enumerable.Empty<W.HeaderReference>())
                    if ((hr.Type == null || hr.Type.Value == W.HeaderFooterValues.Default) && main.GetPartById(hr.Id) is HeaderPart hp)
                    {
                        var hb = new DocBuilder(section.BeginUpdateHeader());
                        DocxBlocks(hb, hp.Header.ChildElements, hp);
                        hb.Finish();
                    }
                foreach (var fr in sect?.Elements<W.FooterReference>() ?? Enumerable.Empty<W.FooterReference>())
                    if ((fr.Type == null || fr.Type.Value == W.HeaderFooterValues.Default) && main.GetPartById(fr.Id) is FooterPart fp)
                    {
                        var fb = new DocBuilder(section.BeginUpdateFooter());
                        DocxBlocks(fb, fp.Footer.ChildElements, fp);
                        fb.Finish();
                    }
            }
        }

        static void DocxBlocks(DocBuilder b, IEnumerable<OpenXmlElement> elements, OpenXmlPart part)
        {
            foreach (var el in elements)
            {
                if (el is W.Paragraph p)
                {
                    var j = p.ParagraphProperties?.Justification?.Val;
                    b.Align = j == null ? ParagraphAlignment.Left
                        : j.Value == W.JustificationValues.Center ? ParagraphAlignment.Center
                        : j.Value == W.JustificationValues.Right || j.Value == W.JustificationValues.End ? ParagraphAlignment.Right
                        : j.Value == W.JustificationValues.Both ? ParagraphAlignment.Justify : ParagraphAlignment.Left;
                    var align = b.Align;
                    DocxInline(b, p.ChildElements, part);
                    b.Align = align;
                    b.Paragraph();
                }
                else if (el is W.Table t)
                {
                    b.BeginTable();
                    foreach (var tr in t.Elements<W.TableRow>())
                    {
                        b.BeginRow();
                        foreach (var tc in tr.Elements<W.TableCell>())
                        {
                            var cell = b.BeginCell();
                            var w = tc.TableCellProperties?.TableCellWidth;
                            if (w?.Type != null && w.Type.Value == W.TableWidthUnitValues.Dxa && float.TryParse(w.Width?.Value, NumberStyles.Float, CultureInfo.InvariantCulture, out float tw))
                            {
                                cell.PreferredWidthType = WidthType.Fixed;
                                cell.PreferredWidth = tw * 300f / 1440f;
                            }
                            cell.Span = tc.TableCellProperties?.GridSpan?.Val?.Value ?? 1;
                            DocxBlocks(b, tc.ChildElements, part);
                            b.EndCell();
                        }
                        b.EndRow();
                    }
                    b.EndTable();
                }
                else if (el is W.SdtBlock || el is W.CustomXmlBlock)
                    DocxBlocks(b, el.Descendants().Where(x => x.Parent is W.SdtContentBlock || x.Parent is W.CustomXmlBlock), part);
            }
        }

        static void DocxInline(DocBuilder b, IEnumerable<OpenXmlElement> elements, OpenXmlPart part)
        {
            foreach (var el in elements)
            {
                if (el is W.ParagraphProperties || el is W.DeletedRun || el is W.MoveFromRun) continue;
                if (!(el is W.Run r)) { DocxInline(b, el.ChildElements, part); continue; }
                // Of the run formatting, only bold, italic and font size are read in this stub, so
                // font name, color and underline are lost. DevExpress's .docx importer keeps them.
                var rp = r.RunProperties;
                b.Bold = rp?.Bold != null && (rp.Bold.Val == null || rp.Bold.Val.Value);
                b.Italic = rp?.Italic != null && (rp.Italic.Val == null || rp.Italic.Val.Value);
                b.Size = float.TryParse(rp?.FontSize?.Val?.Value, NumberStyles.Float, CultureInfo.InvariantCulture, out float hs) ? hs / 2f : 0;
                foreach (var x in r.ChildElements)
                {
                    if (x is W.Text tx) b.Text(tx.Text);
                    else if (x is W.TabChar) b.Text("\t");
                    else if (x is W.Break || x is W.CarriageReturn) b.Break();
                    else if (x is W.Drawing || x is W.Picture || x is AlternateContent) DocxObject(b, x is AlternateContent ac ? ac.FirstChild : x, part);
                }
            }
        }

        // A text box becomes a shape with its own subdocument; otherwise the first picture becomes an image.
        static void DocxObject(DocBuilder b, OpenXmlElement x, OpenXmlPart part)
        {
            if (x == null) return;
            var box = x.Descendants<W.TextBoxContent>().FirstOrDefault();
            if (box != null)
            {
                var sb = new DocBuilder(b.Shape());
                DocxBlocks(sb, box.ChildElements, part);
                sb.Finish();
                return;
            }
            string id = x.Descendants<DocumentFormat.OpenXml.Drawing.Blip>().FirstOrDefault()?.Embed?.Value
                ?? x.Descendants<DocumentFormat.OpenXml.Vml.ImageData>().FirstOrDefault()?.RelationshipId?.Value;
            if (id == null || !(part.GetPartById(id) is ImagePart ip)) return;
            var ext = x.Descendants<DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent>().FirstOrDefault();
            using (var s = ip.GetStream())
            {
                var ms = new MemoryStream();
                s.CopyTo(ms);
                try
                {
                    b.Image(Image.FromStream(ms), ext?.Cx != null ? ext.Cx.Value / 12700f : 0, ext?.Cy != null ? ext.Cy.Value / 12700f : 0);
                }
                catch (ArgumentException) { }
            }
        }

        public static void WriteDocx(Document doc, Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                using (var wd = WordprocessingDocument.Create(ms, WordprocessingDocumentType.Document))
                {
                    var main = wd.AddMainDocumentPart();
                    var body = new W.Body();
                    main.Document = new W.Document(body);
                    DocxWrite(body, doc, 0, doc.Elems.Count);
                    var sp = new W.SectionProperties();
                    var section = doc.SectionList[0];
                    if (section.Header != null)
                    {
                        var hp = main.AddNewPart<HeaderPart>();
                        hp.Header = new W.Header();
                        DocxWrite(hp.Header, section.Header, 0, section.Header.Elems.Count);
                        sp.Append(new W.HeaderReference { Type = W.HeaderFooterValues.Default, Id = main.GetIdOfPart(hp) });
                    }
                    if (section.Footer != null)
                    {
                        var fp = main.AddNewPart<FooterPart>();
                        fp.Footer = new W.Footer();
                        DocxWrite(fp.Footer, section.Footer, 0, section.Footer.Elems.Count);
                        sp.Append(new W.FooterReference { Type = W.HeaderFooterValues.Default, Id = main.GetIdOfPart(fp) });
                    }
                    body.Append(sp);
                }
                ms.WriteTo(stream);
            }
        }

        static void DocxWrite(OpenXmlElement container, SubDocument d, int from, int to)
        {
            var p = new W.Paragraph();
            void Close(ParagraphAlignment align)
            {
                if (align != ParagraphAlignment.Left)
                    p.PrependChild(new W.ParagraphProperties(new W.Justification { Val = align == ParagraphAlignment.Center ? W.JustificationValues.Center : align == ParagraphAlignment.Right ? W.JustificationValues.Right : W.JustificationValues.Both }));
                container.Append(p);
                p = new W.Paragraph();
            }
            for (int i = from; i < to; i++)
            {
                var e = d.Elems[i];
                if (e.TableStart != null)
                {
                    if (p.HasChildren) Close(ParagraphAlignment.Left);
                    var t = new W.Table(new W.TableProperties(new W.TableBorders(
                        new W.TopBorder { Val = W.BorderValues.Single }, new W.BottomBorder { Val = W.BorderValues.Single },
                        new W.LeftBorder { Val = W.BorderValues.Single }, new W.RightBorder { Val = W.BorderValues.Single },
                        new W.InsideHorizontalBorder { Val = W.BorderValues.Single }, new W.InsideVerticalBorder { Val = W.BorderValues.Single })));
                    foreach (var row in e.TableStart.RowList)
                    {
                        var tr = new W.TableRow();
                        foreach (var cell in row.CellList)
                        {
                            var tc = new W.TableCell();
                            if (cell.PreferredWidthType == WidthType.Fixed)
                                tc.Append(new W.TableCellProperties(new W.TableCellWidth { Type = W.TableWidthUnitValues.Dxa, Width = ((int)(cell.PreferredWidth * 1440 / 300)).ToString(CultureInfo.InvariantCulture) }));
                            int a = d.Elems.IndexOf(cell.StartMark), z = d.Elems.IndexOf(cell.EndMark);
                            DocxWrite(tc, d, a + 1, z + 1);
                            tr.Append(tc);
                        }
                        t.Append(tr);
                    }
                    container.Append(t);
                    i = d.Elems.IndexOf(e.TableStart.EndMark);
                }
                else if (e.Ch == '\n' || e.CellEnd != null) Close(e.Align);
                else if (e.Shape != null) DocxWrite(container, e.Shape.ShapeFormat.TextBox.Document, 0, e.Shape.ShapeFormat.TextBox.Document.Elems.Count);
                else if (e.IsText)
                {
                    var rp = new W.RunProperties();
                    if (e.Bold) rp.Append(new W.Bold());
                    if (e.Italic) rp.Append(new W.Italic());
                    if (e.Size > 0) rp.Append(new W.FontSize { Val = ((int)(e.Size * 2)).ToString(CultureInfo.InvariantCulture) });
                    var run = p.LastChild as W.Run;
                    if (e.Ch == '\v') { p.Append(new W.Run(rp, new W.Break())); continue; }
                    if (run?.LastChild is W.Text last && run.RunProperties?.OuterXml == rp.OuterXml) last.Text += e.Ch;
                    else p.Append(new W.Run(rp, new W.Text(e.Ch.ToString()) { Space = SpaceProcessingModeValues.Preserve }));
                }
            }
        }

        // ---------------------------------------------------------------- HTML
        static readonly Regex HtmlToken = new Regex(@"<!--.*?-->|<(/?)([a-zA-Z0-9!]+)([^>]*)>|[^<]+", RegexOptions.Singleline);

        public static void ReadHtml(SubDocument doc, string html)
        {
            var b = new DocBuilder(doc);
            int bold = 0, italic = 0, skip = 0;
            bool lineStart = true, firstCell = true;
            foreach (Match m in HtmlToken.Matches(html))
            {
                if (m.Value.StartsWith("<!--")) continue;
                if (!m.Groups[2].Success)
                {
                    if (skip > 0) continue;
                    string text = Regex.Replace(WebUtility.HtmlDecode(m.Value).Replace('\u00A0', '\u0001'), @"\s+", " ").Replace('\u0001', '\u00A0');
                    if (lineStart) text = text.TrimStart();
                    if (text.Length == 0) continue;
                    b.Bold = bold > 0; b.Italic = italic > 0;
                    b.Text(text);
                    lineStart = false;
                    continue;
                }
                bool close = m.Groups[1].Value == "/";
                string tag = m.Groups[2].Value.ToLowerInvariant();
                string attrs = m.Groups[3].Value;
                switch (tag)
                {
                    case "head": case "style": case "script": case "title":
                        skip += close ? -1 : 1; if (skip < 0) skip = 0; break;
                    case "b": case "strong": bold += close ? -1 : 1; break;
                    case "i": case "em": italic += close ? -1 : 1; break;
                    case "br": b.Break(); lineStart = true; break;
                    // HTML table cells become tab-separated text, one paragraph per row, rather
                    // than a table in this stub. DevExpress's HTML importer builds real tables
                    // from them.
                    case "td": case "th":
                        if (!close) { if (!firstCell) b.Text("\t"); firstCell = false; }
                        break;
                    case "img":
                        var src = Regex.Match(attrs, "src\\s*=\\s*[\"']data:image/[a-z]+;base64,([^\"']+)", RegexOptions.IgnoreCase);
                        if (src.Success)
                            try { b.Image(Image.FromStream(new MemoryStream(Convert.FromBase64String(src.Groups[1].Value)))); } catch (Exception ex) when (ex is FormatException || ex is ArgumentException) { }
                        break;
                    case "p": case "div": case "h1": case "h2": case "h3": case "h4": case "h5": case "h6": case "li": case "tr": case "table": case "ul": case "ol":
                        if (!lineStart) { b.Paragraph(); lineStart = true; }
                        if (tag == "tr") firstCell = true;
                        if (!close)
                        {
                            var a = Regex.Match(attrs, @"(?:text-align\s*:\s*|align\s*=\s*[""']?)(center|right|justify|left)", RegexOptions.IgnoreCase);
                            b.Align = !a.Success ? ParagraphAlignment.Left : (ParagraphAlignment)Enum.Parse(typeof(ParagraphAlignment), a.Groups[1].Value == "justify" ? "Justify" : a.Groups[1].Value, true);
                            if (tag[0] == 'h') bold++;
                        }
                        else if (tag[0] == 'h' && tag.Length == 2) bold--;
                        break;
                }
            }
            b.Finish();
        }

        public static string WriteHtml(SubDocument d)
        {
            var sb = new StringBuilder("<html><body>");
            HtmlWrite(sb, d, 0, d.Elems.Count);
            return sb.Append("</body></html>").ToString();
        }

        static void HtmlWrite(StringBuilder sb, SubDocument d, int from, int to)
        {
            bool open = false;
            for (int i = from; i < to; i++)
            {
                var e = d.Elems[i];
                if (!open && (e.IsText || e.Image != null) && e.Ch != '\n') { sb.Append(ParagraphTag(d, i, to)); open = true; }
                if (e.TableStart != null)
                {
                    if (open) { sb.Append("</p>"); open = false; }
                    sb.Append("<table border=\"1\" cellspacing=\"0\">");
                    foreach (var row in e.TableStart.RowList)
                    {
                        sb.Append("<tr>");
                        foreach (var cell in row.CellList)
                        {
                            sb.Append("<td>");
                            HtmlWrite(sb, d, d.Elems.IndexOf(cell.StartMark) + 1, d.Elems.IndexOf(cell.EndMark));
                            sb.Append("</td>");
                        }
                        sb.Append("</tr>");
                    }
                    sb.Append("</table>");
                    i = d.Elems.IndexOf(e.TableStart.EndMark);
                }
                else if (e.Ch == '\n')
                {
                    if (!open) sb.Append(ParagraphTag(d, i, to));
                    sb.Append("</p>");
                    open = false;
                }
                else if (e.Image != null)
                    sb.Append("<img src=\"data:image/png;base64,").Append(Convert.ToBase64String(OfficePdfWriter.ImageBytes(e.Image, out _))).Append("\">");
                else if (e.Ch == '\v') sb.Append("<br>");
                else if (e.IsText)
                {
                    var run = new StringBuilder();
                    for (; i < to && d.Elems[i].IsText && d.Elems[i].Ch != '\n' && d.Elems[i].Ch != '\v' && d.Elems[i].Bold == e.Bold && d.Elems[i].Italic == e.Italic; i++) run.Append(d.Elems[i].Ch);
                    i--;
                    sb.Append(e.Bold ? "<b>" : "").Append(e.Italic ? "<i>" : "").Append(WebUtility.HtmlEncode(run.ToString())).Append(e.Italic ? "</i>" : "").Append(e.Bold ? "</b>" : "");
                }
            }
            if (open) sb.Append("</p>");
        }

        static string ParagraphTag(SubDocument d, int i, int to)
        {
            while (i < to - 1 && !d.Elems[i].EndsParagraph) i++;
            var a = d.Elems[i].Align;
            return a == ParagraphAlignment.Left ? "<p>" : "<p style=\"text-align:" + (a == ParagraphAlignment.Justify ? "justify" : a.ToString().ToLowerInvariant()) + "\">";
        }

        // ---------------------------------------------------------------- PDF
        public static void WritePdf(Document doc, Stream stream)
        {
            using (var w = new OfficePdfWriter())
            {
                var section = doc.SectionList[0];
                if (section.Header != null) w.Header = Blocks(section.Header, 0, section.Header.Elems.Count);
                if (section.Footer != null) w.Footer = Blocks(section.Footer, 0, section.Footer.Elems.Count);
                w.Flow(Blocks(doc, 0, doc.Elems.Count));
                var bytes = w.Build();
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        /// <summary>Turns elements [from, to) into paragraphs and tables for the PDF writer; a paragraph
        /// left open at the end (the last one of a cell) takes the alignment given.</summary>
        internal static List<PdfBlock> Blocks(SubDocument d, int from, int to, ParagraphAlignment lastAlign = ParagraphAlignment.Left)
        {
            var blocks = new List<PdfBlock>();
            var cur = new PdfParagraph();
            for (int i = from; i < to; i++)
            {
                var e = d.Elems[i];
                if (e.TableStart != null)
                {
                    if (cur.Runs.Count > 0) { blocks.Add(new PdfBlock { Paragraph = cur }); cur = new PdfParagraph(); }
                    var t = e.TableStart;
                    var first = t.RowList.Count > 0 ? t.RowList[0].CellList : new List<TableCell>();
                    var rows = new List<List<PdfCell>>();
                    foreach (var row in t.RowList)
                    {
                        var cells = new List<PdfCell>();
                        int col = 0;
                        foreach (var cell in row.CellList)
                        {
                            int a = d.Elems.IndexOf(cell.StartMark), z = d.Elems.IndexOf(cell.EndMark);
                            var pc = new PdfCell { Blocks = Blocks(d, a + 1, z, cell.EndMark.Align) };
                            for (int k = col; k < col + cell.Span; k++)
                            {
                                var source = cell.PreferredWidthType == WidthType.Fixed && cell.Span == 1 ? cell : k < first.Count && first.Count >= row.CellList.Count ? first[k] : null;
                                if (source != null && source.PreferredWidthType == WidthType.Fixed) pc.Width += source.PreferredWidth * 72f / 300f;
                            }
                            col += cell.Span;
                            cells.Add(pc);
                        }
                        rows.Add(cells);
                    }
                    blocks.Add(new PdfBlock { Rows = rows, Borders = t.Borders.Any });
                    i = d.Elems.IndexOf(t.EndMark);
                }
                else if (e.Ch == '\n' && e.IsText)
                {
                    cur.Align = (int)AlignOf(e.Align);
                    blocks.Add(new PdfBlock { Paragraph = cur });
                    cur = new PdfParagraph();
                }
                else if (e.Shape != null)
                {
                    if (cur.Runs.Count > 0) { blocks.Add(new PdfBlock { Paragraph = cur }); cur = new PdfParagraph(); }
                    var sd = e.Shape.ShapeFormat.TextBox.Document;
                    blocks.AddRange(Blocks(sd, 0, sd.Elems.Count));
                }
                else if (e.Image != null)
                {
                    double w = e.ImageWidth > 0 ? e.ImageWidth : e.Image.Width * 72.0 / (e.Image.HorizontalResolution > 0 ? e.Image.HorizontalResolution : 96);
                    double h = e.ImageHeight > 0 ? e.ImageHeight : e.Image.Height * 72.0 / (e.Image.VerticalResolution > 0 ? e.Image.VerticalResolution : 96);
                    if (w > 480) { h = h * 480 / w; w = 480; }
                    cur.Runs.Add(new PdfRun { Image = e.Image, ImageWidth = w, ImageHeight = h });
                }
                else if (e.IsText)
                {
                    var last = cur.Runs.Count > 0 ? cur.Runs[cur.Runs.Count - 1] : null;
                    float size = e.Size > 0 ? e.Size : 11;
                    if (last != null && last.Image == null && last.Bold == e.Bold && last.Italic == e.Italic && last.Size == size)
                        last.Text += e.Ch;
                    else
                        cur.Runs.Add(new PdfRun { Text = e.Ch.ToString(), Bold = e.Bold, Italic = e.Italic, Size = size });
                }
            }
            if (cur.Runs.Count > 0 || to > from && d.Elems[to - 1].TableEnd == null && !(d.Elems[to - 1].Ch == '\n' && d.Elems[to - 1].IsText))
            {
                cur.Align = (int)AlignOf(lastAlign);
                blocks.Add(new PdfBlock { Paragraph = cur });
            }
            return blocks;
        }

        static int AlignOf(ParagraphAlignment a) => a == ParagraphAlignment.Center ? 1 : a == ParagraphAlignment.Right ? 2 : 0;
    }
}
