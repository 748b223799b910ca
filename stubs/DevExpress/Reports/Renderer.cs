// Stand-in for the document engine of DevExpress.XtraReports: a plain renderer. CreateDocument walks the bands for each
// row of DataSource/DataMember (grouped and sorted by the group fields), raises BeforePrint, evaluates the bindings,
// summaries and calculated fields, and places each band's text where its layout puts it, page by page. No drawing engine.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    /// <summary>One printed text box, in points from the top left of its page.</summary>
    internal sealed partial class RenderedItem
    {
        public float X, Y, W, H, FontSize, PadLeft, PadRight, PadTop, PadBottom;
        public string[] Lines = new string[0];
        public bool Bold, OnPageBand;
        public TextAlignment Alignment;
        public BorderSide Borders;
        public Color ForeColor;
        /// <summary>Set on page numbers, whose text is known once the pages are counted.</summary>
        public string PageInfoFormat;
        public float LineHeight => FontSize * 1.2f;
    }

    internal sealed partial class RenderedPage
    {
        public RenderedPage(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
        public List<RenderedItem> Items { get; } = new List<RenderedItem>();
    }

    internal sealed partial class RenderedDocument
    {
        public RenderedDocument(List<RenderedPage> pages) { Pages = pages; }
        public List<RenderedPage> Pages { get; }
    }

    public partial class XtraReport
    {
        internal RenderedDocument Document { get; private set; }
        internal event EventHandler DocumentCreated;
        internal object CurrentRow;

        public void CreateDocument()
        {
            Document = new ReportRenderer(this, true).RenderDocument();
            DocumentCreated?.Invoke(this, EventArgs.Empty);
        }

        public Task CreateDocumentAsync()
        {
            CreateDocument();
            return Task.FromResult(0);
        }

        internal RenderedDocument EnsureDocument()
        {
            if (Document == null) CreateDocument();
            return Document;
        }

        public int RowCount => Rows().Count;

        public object GetCurrentRow() => CurrentRow;

        public object GetCurrentColumnValue(string fieldName) => GetValue(CurrentRow, fieldName);

        internal List<object> Rows() => (ListOf(DataSource, DataMember) ?? new object[0]).Cast<object>().ToList();

        /// <summary>The rows a data source gives: a DataSet's table named by the member (else its first), a table's view,
        /// a BindingSource's or any other list's items, or the single object.</summary>
        internal static IEnumerable ListOf(object source, string member)
        {
            switch (source)
            {
                case null: return null;
                case DataSet ds:
                    var table = string.IsNullOrEmpty(member) ? (ds.Tables.Count > 0 ? ds.Tables[0] : null)
                              : ds.Tables.Contains(member) ? ds.Tables[member] : null;
                    return table?.DefaultView;
                case DataTable t: return t.DefaultView;
                case IListSource ls: return ls.GetList();
                case IEnumerable e when !(e is string): return e;
                default: return new[] { source };
            }
        }

        /// <summary>A field of a row by name or "Table.Column" path, or a calculated field evaluated on that row.</summary>
        internal object GetValue(object row, string path)
        {
            if (row == null || string.IsNullOrEmpty(path)) return null;
            var calculated = CalculatedFields.FirstOrDefault(f => f.Name == path || path.EndsWith("." + f.Name));
            if (calculated != null)
                return new ExpressionEvaluator(calculated.Expression, name => GetValue(row, name)).Evaluate();
            var properties = TypeDescriptor.GetProperties(row);
            for (var name = path; ;)
            {
                var property = properties.Find(name, true);
                if (property != null) return property.GetValue(row);
                int dot = name.IndexOf('.');
                if (dot < 0) return null;
                name = name.Substring(dot + 1);
            }
        }
    }

    internal sealed partial class ReportRenderer
    {
        readonly XtraReport report;
        readonly bool paged;
        readonly float k;
        readonly List<RenderedPage> pages = new List<RenderedPage>();
        readonly List<RenderedItem> flat = new List<RenderedItem>();
        readonly HashSet<Band> printed = new HashSet<Band>();
        List<XRLabel> summaries = new List<XRLabel>();
        List<GroupHeaderBand> groups = new List<GroupHeaderBand>();
        RenderedPage page;
        float y, top, bottom;

        internal ReportRenderer(XtraReport report, bool paged)
        {
            this.report = report;
            this.paged = paged;
            k = 72f / (report.Dpi > 0 ? report.Dpi : 100f);
        }

        internal RenderedDocument RenderDocument()
        {
            Walk();
            for (int i = 0; i < pages.Count; i++)
                foreach (var item in pages[i].Items.Where(it => it.PageInfoFormat != null))
                    item.Lines = new[] { string.Format(item.PageInfoFormat, i + 1, pages.Count) };
            return new RenderedDocument(pages);
        }

        /// <summary>A subreport: its report header, data bands and report footer one under the other, without pages.</summary>
        internal List<RenderedItem> RenderInline(out float height)
        {
            Walk();
            height = y;
            return flat;
        }

        T BandOf<T>() where T : Band => report.Bands.OfType<T>().FirstOrDefault();

        void Walk()
        {
            report.CurrentRow = null;
            summaries = AllControls(report.Bands).OfType<XRLabel>()
                .Where(l => l.Summary != null && l.Summary.Running != SummaryRunning.None).ToList();
            summaries.ForEach(s => s.Summary.Reset());
            groups = report.Bands.OfType<GroupHeaderBand>().OrderByDescending(g => g.Level).ToList();
            bool print = report.RaiseBeforePrint() && report.Visible;
            if (paged) StartPage();
            if (print)
            {
                var rows = report.DataSource == null ? new List<object> { null } : Sort(report.Rows());
                if (rows.Count == 0) rows.Add(null); // an empty data source prints the detail band once
                report.CurrentRow = rows.FirstOrDefault();
                Emit(BandOf<ReportHeaderBand>());
                string[] previous = null;
                for (int i = 0; i < rows.Count; i++)
                {
                    var keys = groups.Select(g => Key(g, rows[i])).ToArray();
                    int changed = 0;
                    if (previous != null)
                    {
                        while (changed < groups.Count && keys[changed] == previous[changed]) changed++;
                        CloseGroups(changed, rows[i - 1]);
                    }
                    report.CurrentRow = rows[i];
                    for (int j = changed; j < groups.Count; j++)
                    {
                        foreach (var s in summaries.Where(s => s.Summary.Running == SummaryRunning.Group && LevelOf(s) == groups[j].Level))
                            s.Summary.Reset();
                        Emit(groups[j]);
                    }
                    foreach (var s in summaries)
                        s.Summary.Add(report.GetValue(rows[i], s.DataBindings.FirstOrDefault(b => b.PropertyName == "Text")?.DataMember));
                    Emit(BandOf<DetailBand>());
                    previous = keys;
                }
                if (previous != null) CloseGroups(0, rows[rows.Count - 1]);
                Emit(BandOf<ReportFooterBand>());
            }
            if (paged) EndPage();
        }

        void CloseGroups(int outermost, object lastRow)
        {
            report.CurrentRow = lastRow;
            for (int j = groups.Count - 1; j >= outermost; j--)
                Emit(report.Bands.OfType<GroupFooterBand>().FirstOrDefault(f => f.Level == groups[j].Level));
        }

        /// <summary>The group a summary totals: that of its group band, else the innermost group.</summary>
        int LevelOf(XRControl control)
        {
            for (var c = control; c != null; c = c.Parent)
                if (c is GroupBand g) return g.Level;
            return groups.Count > 0 ? groups[groups.Count - 1].Level : -1;
        }

        string Key(GroupHeaderBand group, object row) =>
            string.Join("\u0001", group.GroupFields.Select(f => Convert.ToString(report.GetValue(row, f.FieldName), CultureInfo.InvariantCulture)));

        List<object> Sort(List<object> rows)
        {
            IOrderedEnumerable<object> sorted = null;
            foreach (var field in groups.SelectMany(g => g.GroupFields).Where(f => f.SortOrder != XRColumnSortOrder.None))
            {
                Func<object, object> key = r => { var v = report.GetValue(r, field.FieldName); return v is DBNull ? null : v; };
                bool down = field.SortOrder == XRColumnSortOrder.Descending;
                sorted = sorted == null ? (down ? rows.OrderByDescending(key, ValueComparer.Instance) : rows.OrderBy(key, ValueComparer.Instance))
                                        : (down ? sorted.ThenByDescending(key, ValueComparer.Instance) : sorted.ThenBy(key, ValueComparer.Instance));
            }
            return sorted?.ToList() ?? rows;
        }

        static IEnumerable<XRControl> Children(XRControl c) =>
            c is XRTable t ? t.Rows : c is XRTableRow r ? r.Cells : (IEnumerable<XRControl>)c.Controls;

        static IEnumerable<XRControl> AllControls(IEnumerable<XRControl> controls) =>
            controls.SelectMany(c => new[] { c }.Concat(AllControls(Children(c))));

        void StartPage()
        {
            page = new RenderedPage(report.PageWidth * k, report.PageHeight * k);
            pages.Add(page);
            PlacePageBand(BandOf<TopMarginBand>(), 0);
            top = y = report.Margins.Top * k;
            var footer = BandOf<PageFooterBand>();
            bottom = page.Height - report.Margins.Bottom * k - (footer != null && footer.Visible ? footer.HeightF * k : 0);
            y += PlacePageBand(BandOf<PageHeaderBand>(), y);
            top = y;
        }

        void EndPage()
        {
            PlacePageBand(BandOf<PageFooterBand>(), bottom);
            PlacePageBand(BandOf<BottomMarginBand>(), page.Height - report.Margins.Bottom * k);
        }

        float PlacePageBand(Band band, float at)
        {
            var items = new List<RenderedItem>();
            var height = Render(band, items);
            if (height == null) return 0;
            items.ForEach(it => it.OnPageBand = true);
            Place(items, at);
            return height.Value;
        }

        void Emit(Band band)
        {
            var items = new List<RenderedItem>();
            var height = Render(band, items);
            if (height == null) return;
            if (!paged)
            {
                Place(items, y);
                y += height.Value;
                return;
            }
            bool first = printed.Add(band);
            if ((band.PageBreak == PageBreak.BeforeBand || band.PageBreak == PageBreak.BeforeBandExceptFirstEntry && !first) && y > top
                || y + height > bottom && y > top)
            {
                EndPage();
                StartPage();
            }
            Place(items, y);
            y += height.Value;
            if (band.PageBreak == PageBreak.AfterBand)
            {
                EndPage();
                StartPage();
            }
        }

        void Place(List<RenderedItem> items, float at)
        {
            float left = paged ? report.Margins.Left * k : 0;
            foreach (var item in items)
            {
                item.X += left;
                item.Y += at;
                (paged ? page.Items : flat).Add(item);
            }
        }

        /// <summary>Binds, raises BeforePrint and lays out one band; null when it does not print.</summary>
        float? Render(Band band, List<RenderedItem> items)
        {
            if (band == null || !band.Visible) return null;
            ApplyBindings(band.Controls);
            if (!band.RaiseBeforePrint() || !band.Visible) return null;
            return Math.Max(band.HeightF * k, RenderControls(band.Controls, 0, 0, items));
        }

        void ApplyBindings(IEnumerable<XRControl> controls)
        {
            foreach (var c in controls)
            {
                var binding = c.DataBindings.FirstOrDefault(b => b.PropertyName == "Text");
                var summary = (c as XRLabel)?.Summary;
                if (summary != null && summary.Running != SummaryRunning.None)
                    c.Text = Format(summary.GetResult(), summary.FormatString, binding?.FormatString, c.TextFormatString);
                else if (binding != null)
                    c.Text = Format(report.GetValue(report.CurrentRow, binding.DataMember), binding.FormatString, c.TextFormatString);
                ApplyBindings(Children(c));
            }
        }

        static string Format(object value, params string[] formats)
        {
            if (value is DBNull) value = null;
            var format = formats.FirstOrDefault(f => !string.IsNullOrEmpty(f));
            if (format != null)
                try { return string.Format(CultureInfo.CurrentCulture, format, value); } catch (FormatException) { }
            return Convert.ToString(value, CultureInfo.CurrentCulture) ?? "";
        }

        static bool Prints(XRControl c) => c.Visible && c.RaiseBeforePrint() && c.Visible;

        /// <summary>Lays out controls at their places (offset by ox, oy); returns the lowest bottom reached. A control that
        /// grows (a table with the rows the code added, a text that does not fit) moves the controls below it down by as
        /// much, as the report designer lays a band out.</summary>
        float RenderControls(IEnumerable<XRControl> controls, float ox, float oy, List<RenderedItem> items)
        {
            float lowest = 0;
            var placed = new List<(float top, float bottom, float height, int first, int count)>();
            foreach (var c in controls.ToList())
            {
                if (!Prints(c)) continue;
                int first = items.Count;
                float x = ox + c.LeftF * k, cy = oy + c.LocationFloat.Y * k, h = c.HeightF * k;
                switch (c)
                {
                    case XRSubreport s:
                        if (s.ReportSource == null) break;
                        var inner = new ReportRenderer(s.ReportSource, false).RenderInline(out float height);
                        foreach (var it in inner) { it.X += x; it.Y += cy; items.Add(it); }
                        h = s.CanShrink || height > h ? height : h;
                        break;
                    case XRTable t: h = Math.Max(h, RenderTable(t, x, cy, items)); break;
                    case XRPanel p: h = Math.Max(h, RenderControls(p.Controls, x, cy, items) - cy); break;
                    case PrintableComponentContainer pc: h = Math.Max(h, RenderComponent(pc, x, cy, items)); break;
                    case XRPictureBox _: break;
                    default: h = Math.Max(h, AddText(c, x, cy, c.WidthF * k, h, items)); break;
                }
                placed.Add((cy, cy + ((c as XRTable)?.LaidOutHeight ?? c.HeightF) * k, h, first, items.Count - first));
            }
            // Top to bottom, each control moves by the most that a control above it (moved itself) has grown.
            var moved = new List<(float bottom, float shift)>();
            foreach (var p in placed.OrderBy(e => e.top))
            {
                float shift = moved.Where(m => m.bottom <= p.top + 0.01f).Select(m => m.shift).DefaultIfEmpty(0).Max();
                for (int i = p.first; i < p.first + p.count; i++) items[i].Y += shift;
                moved.Add((p.bottom, shift + Math.Max(0, p.top + p.height - p.bottom)));
                lowest = Math.Max(lowest, p.top + shift + p.height);
            }
            return lowest;
        }

        float RenderTable(XRTable table, float x, float y0, List<RenderedItem> items)
        {
            float rowY = y0;
            foreach (var row in table.Rows.ToList())
            {
                if (!Prints(row)) continue;
                float rowHeight = table.RowHeight(row) * k, cx = x;
                int first = items.Count;
                foreach (var cell in row.Cells.ToList())
                {
                    float width = cell.WidthF * k;
                    if (Prints(cell)) rowHeight = Math.Max(rowHeight, AddText(cell, cx, rowY, width, rowHeight, items));
                    cx += width;
                }
                for (int i = first; i < items.Count; i++) items[i].H = rowHeight;
                rowY += rowHeight;
            }
            return rowY - y0;
        }

        /// <summary>A printable component (a grid) prints its DataSource: a header line of field names, then a line a row.</summary>
        float RenderComponent(PrintableComponentContainer container, float x, float y0, List<RenderedItem> items)
        {
            var component = container.PrintableComponent;
            var list = XtraReport.ListOf(component?.GetType().GetProperty("DataSource")?.GetValue(component), "");
            if (list == null) return 0;
            var rows = list.Cast<object>().ToList();
            var fields = (list as ITypedList)?.GetItemProperties(null) ?? (rows.Count > 0 ? TypeDescriptor.GetProperties(rows[0]) : null);
            if (fields == null || fields.Count == 0) return 0;
            float size = container.Font.Size, lineHeight = size * 1.4f, width = container.WidthF * k / fields.Count, cy = y0;
            var lines = new[] { fields.Cast<PropertyDescriptor>().Select(f => f.DisplayName).ToArray() }
                .Concat(rows.Select(r => fields.Cast<PropertyDescriptor>().Select(f => Format(f.GetValue(r))).ToArray()));
            bool header = true;
            foreach (var line in lines)
            {
                for (int i = 0; i < line.Length; i++)
                    items.Add(new RenderedItem { X = x + i * width, Y = cy, W = width, H = lineHeight, FontSize = size, Bold = header,
                                                 Lines = new[] { line[i] }, ForeColor = Color.Black, Borders = BorderSide.All, PadLeft = 2 });
                header = false;
                cy += lineHeight;
            }
            return cy - y0;
        }

        float AddText(XRControl c, float x, float y0, float width, float height, List<RenderedItem> items)
        {
            var font = c.Font;
            var padding = c.Padding;
            float pk = 72f / (padding.Dpi > 0 ? padding.Dpi : 100f);
            var item = new RenderedItem
            {
                X = x, Y = y0, W = width, H = height, FontSize = font.Size, Bold = font.Bold, Alignment = c.TextAlignment,
                Borders = c.Borders, ForeColor = c.ForeColor,
                PadLeft = padding.Left * pk, PadRight = padding.Right * pk, PadTop = padding.Top * pk, PadBottom = padding.Bottom * pk
            };
            if (c is XRPageInfo)
                item.PageInfoFormat = string.IsNullOrEmpty(c.TextFormatString) ? "{0} / {1}" : c.TextFormatString;
            else
                item.Lines = Wrap(c.Text ?? "", c.WordWrap ? width - item.PadLeft - item.PadRight : 0, item.FontSize);
            if (c.CanGrow) item.H = Math.Max(height, item.Lines.Length * item.LineHeight + item.PadTop + item.PadBottom);
            items.Add(item);
            return item.H;
        }

        /// <summary>Splits text into its lines, and breaks at spaces a line wider than the box (at about half an em a character).</summary>
        static string[] Wrap(string text, float width, float size)
        {
            var lines = new List<string>();
            int perLine = width > 0 ? Math.Max(1, (int)(width / (size * 0.5f))) : int.MaxValue;
            foreach (var paragraph in text.Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'))
            {
                var line = new StringBuilder();
                foreach (var word in paragraph.Split(' '))
                {
                    if (line.Length > 0 && line.Length + 1 + word.Length > perLine)
                    {
                        lines.Add(line.ToString());
                        line.Clear();
                    }
                    else if (line.Length > 0) line.Append(' ');
                    line.Append(word);
                }
                lines.Add(line.ToString());
            }
            return lines.ToArray();
        }
    }

    /// <summary>Orders values of mixed kinds: empty first, numbers as numbers, the rest as text.</summary>
    internal sealed partial class ValueComparer : IComparer<object>
    {
        internal static readonly ValueComparer Instance = new ValueComparer();

        public int Compare(object a, object b)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (ExpressionEvaluator.IsNumber(a) && ExpressionEvaluator.IsNumber(b))
                return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            if (a.GetType() == b.GetType() && a is IComparable comparable) return comparable.CompareTo(b);
            return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal);
        }
    }

    /// <summary>Evaluates the simple expressions of calculated fields: [Field], 'text', numbers, +, comparisons and Iif(...).</summary>
    internal sealed partial class ExpressionEvaluator
    {
        readonly string s;
        readonly Func<string, object> field;
        int i;

        internal ExpressionEvaluator(string text, Func<string, object> field) { s = text ?? ""; this.field = field; }

        internal object Evaluate()
        {
            i = 0;
            if (s.Trim().Length == 0) return null;
            var value = Comparison();
            Skip();
            if (i < s.Length) throw new FormatException("Unexpected '" + s.Substring(i) + "' in " + s);
            return value;
        }

        internal static bool IsNumber(object v) =>
            v is bool || v is byte || v is short || v is int || v is long || v is float || v is double || v is decimal;

        static double Num(object v) =>
            v == null ? 0 : v is string t ? (double.TryParse(t, NumberStyles.Any, CultureInfo.InvariantCulture, out var d) ? d : 0) : Convert.ToDouble(v);

        static string Str(object v) => Convert.ToString(v, CultureInfo.CurrentCulture) ?? "";

        void Skip() { while (i < s.Length && char.IsWhiteSpace(s[i])) i++; }

        bool Op(string op)
        {
            Skip();
            if (string.CompareOrdinal(s, i, op, 0, op.Length) != 0) return false;
            i += op.Length;
            return true;
        }

        void Expect(string op) { if (!Op(op)) throw new FormatException("'" + op + "' expected in " + s); }

        object Comparison()
        {
            var a = Sum();
            foreach (var op in new[] { "<>", "<=", ">=", "=", "<", ">" })
            {
                if (!Op(op)) continue;
                var b = Sum();
                int c = a == null || b == null ? (a == b ? 0 : 1)
                      : IsNumber(a) || IsNumber(b) ? Num(a).CompareTo(Num(b)) : string.CompareOrdinal(Str(a), Str(b));
                switch (op)
                {
                    case "<>": return c != 0;
                    case "<=": return c <= 0;
                    case ">=": return c >= 0;
                    case "<": return c < 0;
                    case ">": return c > 0;
                    default: return c == 0;
                }
            }
            return a;
        }

        object Sum()
        {
            var a = Primary();
            while (Op("+"))
            {
                var b = Primary();
                a = a is string || b is string ? Str(a) + Str(b) : (object)(Num(a) + Num(b));
            }
            return a;
        }

        object Primary()
        {
            Skip();
            if (i >= s.Length) throw new FormatException("Unexpected end of " + s);
            char ch = s[i];
            if (ch == '(') { i++; var v = Comparison(); Expect(")"); return v; }
            if (ch == '[')
            {
                int end = s.IndexOf(']', i);
                if (end < 0) throw new FormatException("']' expected in " + s);
                var v = field(s.Substring(i + 1, end - i - 1));
                i = end + 1;
                return v is DBNull ? null : v;
            }
            if (ch == '\'')
            {
                int end = s.IndexOf('\'', i + 1);
                if (end < 0) throw new FormatException("Unclosed text in " + s);
                var text = s.Substring(i + 1, end - i - 1);
                i = end + 1;
                return text;
            }
            if (char.IsDigit(ch))
            {
                int start = i;
                while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                return double.Parse(s.Substring(start, i - start), CultureInfo.InvariantCulture);
            }
            if (string.Compare(s, i, "iif(", 0, 4, StringComparison.OrdinalIgnoreCase) == 0)
            {
                i += 4;
                var args = new List<object> { Comparison() };
                while (Op(",")) args.Add(Comparison());
                Expect(")");
                for (int j = 0; j + 1 < args.Count; j += 2)
                    if (Convert.ToBoolean(args[j])) return args[j + 1];
                return args.Count % 2 == 1 ? args[args.Count - 1] : null;
            }
            throw new FormatException("Unexpected '" + ch + "' in " + s);
        }
    }
}
