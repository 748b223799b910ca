// Stand-in for DevExpress.XtraReports (UI, Parameters): the report object model that the report layouts and code build
// (report, bands, controls, tables, bindings, calculated fields, summaries, parameters, subreports, styles, scripts by name).
// CreateDocument, the exports and the preview are in Renderer.cs and Export.cs.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using DevExpress.Drawing;
using DevExpress.Drawing.Printing;
using DevExpress.Utils;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports
{
    public enum ScriptLanguage { CSharp, VisualBasic, JScript }
}

namespace DevExpress.XtraReports.UI
{
    public enum ReportUnit { HundredthsOfAnInch, TenthsOfAMillimeter, Pixels }
    public enum FieldType { None, String, DateTime, TimeSpan, Byte, Int16, Int32, Float, Double, Decimal, Boolean, Guid, Int64 }
    [Flags] public enum VerticalAnchorStyles { None = 0, Top = 1, Bottom = 2, Both = 3 }
    [Flags] public enum HorizontalAnchorStyles { None = 0, Left = 1, Right = 2, Both = 3 }
    public enum XRColumnSortOrder { None, Ascending, Descending }
    public enum SummaryRunning { None, Group, Report, Page }
    public enum PageBreak { None, BeforeBand, AfterBand, BeforeBandExceptFirstEntry, AfterBandExceptLastEntry }

    /// <summary>A list that sets the owner of what is added to it.</summary>
    public partial class XRCollection<T> : Collection<T>
    {
        readonly Action<T> onAdd;
        internal XRCollection(Action<T> onAdd = null) { this.onAdd = onAdd; }
        public void AddRange(T[] items) { foreach (var item in items) Add(item); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); onAdd?.Invoke(item); }
    }

    public partial class XRControlCollection : XRCollection<XRControl> { internal XRControlCollection(XRControl owner) : base(c => c.Parent = owner) { } }
    public partial class BandCollection : XRCollection<Band> { internal BandCollection(XtraReport owner) : base(b => b.Parent = owner) { } }
    public partial class XRBindingCollection : XRCollection<XRBinding> { }
    public partial class CalculatedFieldCollection : XRCollection<CalculatedField> { }
    public partial class GroupFieldCollection : XRCollection<GroupField> { }
    public partial class XRControlStyleSheet : XRCollection<XRControlStyle> { }
    public partial class FormattingRuleSheet : XRCollection<FormattingRule> { }
    public partial class WatermarkCollection : XRCollection<XtraPrinting.Drawing.Watermark> { }

    public partial class StylePriority
    {
        public bool UseFont { get; set; } = true;
        public bool UseBorders { get; set; } = true;
        public bool UseTextAlignment { get; set; } = true;
        public bool UsePadding { get; set; } = true;
        public bool UseBackColor { get; set; } = true;
        public bool UseForeColor { get; set; } = true;
        public bool UseBorderWidth { get; set; } = true;
        public bool UseBorderDashStyle { get; set; } = true;
        public bool UseBorderColor { get; set; } = true;
    }

    /// <summary>Script handlers are kept as plain names; nothing compiles or runs them.</summary>
    public partial class XRControlScripts
    {
        public string OnBeforePrint { get; set; } = "";
    }

    public partial class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }
        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        {
            // In this stub the dataSource argument is dropped, so the binding keeps only the
            // property name, the data member and the format string. DevExpress's XRBinding keeps
            // the source as its DataSource property.
            PropertyName = propertyName; DataMember = dataMember; FormatString = formatString;
        }
        public string PropertyName { get; }
        public string DataMember { get; }
        public string FormatString { get; }
    }

    public partial class XRControl : Component
    {
        internal static readonly DXFont DefaultFont = new DXFont("Arial", 9.75f);
        DXFont font;

        public XRControl()
        {
            Controls = new XRControlCollection(this);
        }

        public string Name { get; set; }
        public virtual string Text { get; set; } = "";
        public object Tag { get; set; }
        public PointFloat LocationFloat { get; set; }
        public SizeF SizeF { get; set; }
        public float LeftF { get => LocationFloat.X; set => LocationFloat = new PointFloat(value, LocationFloat.Y); }
        public virtual float WidthF { get => SizeF.Width; set => SizeF = new SizeF(value, SizeF.Height); }
        public virtual float HeightF { get => SizeF.Height; set => SizeF = new SizeF(SizeF.Width, value); }
        public float Dpi { get; set; } = 100f;
        public DXFont Font { get => font ?? Parent?.Font ?? DefaultFont; set => font = value; }
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.Transparent;
        public Color BorderColor { get; set; } = Color.Black;
        public BorderSide Borders { get; set; }
        public float BorderWidth { get; set; } = 1f;
        public BorderDashStyle BorderDashStyle { get; set; }
        public PaddingInfo Padding { get; set; }
        public TextAlignment TextAlignment { get; set; } = TextAlignment.TopLeft;
        public string TextFormatString { get; set; } = "";
        public bool Multiline { get; set; }
        public bool WordWrap { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        public bool AutoWidth { get; set; }
        public bool Visible { get; set; } = true;
        public bool KeepTogether { get; set; }
        public bool LockedInUserDesigner { get; set; }
        public VerticalAnchorStyles AnchorVertical { get; set; }
        public HorizontalAnchorStyles AnchorHorizontal { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();
        public XRControlScripts Scripts { get; } = new XRControlScripts();
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
        public XRControlCollection Controls { get; }
        public XRControl Parent { get; internal set; }

        public event CancelEventHandler BeforePrint;

        /// <summary>Raises BeforePrint; false when a handler cancels the print.</summary>
        internal bool RaiseBeforePrint()
        {
            var e = new CancelEventArgs();
            BeforePrint?.Invoke(this, e);
            return !e.Cancel;
        }
    }

    public partial class XRLabel : XRControl
    {
        public XRSummary Summary { get; set; }
        public float Angle { get; set; }
        public DXStringTrimming TextTrimming { get; set; }
    }

    public partial class XRPageInfo : XRControl { }

    public partial class XRPanel : XRControl { }

    public partial class XRPictureBox : XRControl
    {
        public Image Image { get; set; }
        public XtraPrinting.Drawing.ImageSource ImageSource { get; set; }
        public ImageSizeMode Sizing { get; set; }
        public ImageAlignment ImageAlignment { get; set; }
    }

    public partial class XRBarCode : XRControl
    {
        public XtraPrinting.BarCode.BarCodeGeneratorBase Symbology { get; set; }
        public bool ShowText { get; set; } = true;
        public bool AutoModule { get; set; }
        public TextAlignment Alignment { get; set; }
    }

    public partial class XRSubreport : XRControl
    {
        public XtraReport ReportSource { get; set; }
    }

    /// <summary>Prints the rows of a component's DataSource (a grid's, for example).</summary>
    public partial class PrintableComponentContainer : XRControl
    {
        public object PrintableComponent { get; set; }
    }

    public partial class XRTable : XRControl, ISupportInitialize
    {
        int initDepth;

        public XRTable() { Rows = new XRTableRowCollection(this); }
        public XRTableRowCollection Rows { get; }

        public void BeginInit() => initDepth++;
        public void EndInit() { if (initDepth > 0 && --initDepth == 0) laidOutHeight = HeightF; }
        internal bool Initializing => initDepth > 0;
        float laidOutHeight = -1;
        /// <summary>The height the report's layout gave the table, before the code added or removed rows.</summary>
        internal float LaidOutHeight => laidOutHeight >= 0 ? laidOutHeight : HeightF;

        /// <summary>Fits the width to the cells when every cell of a row has a width of its own.</summary>
        public void AdjustSize()
        {
            var widths = Rows.Where(r => r.Cells.Count > 0 && r.Cells.All(c => c.ExplicitWidth.HasValue))
                             .Select(r => r.Cells.Sum(c => c.ExplicitWidth.Value)).ToList();
            if (widths.Count > 0) WidthF = widths.Max();
        }

        /// <summary>Removes the cell's column from every row; the table narrows by its width unless it expands.</summary>
        public void DeleteColumn(XRTableCell cell, bool autoExpandTable)
        {
            var row = cell.Row;
            if (row == null) return;
            int index = row.Cells.IndexOf(cell);
            float width = cell.WidthF;
            foreach (var r in Rows)
                if (index < r.Cells.Count) r.Cells.RemoveAt(index);
            if (!autoExpandTable) WidthF = Math.Max(0, WidthF - width);
        }

        internal float RowHeight(XRTableRow row)
        {
            double sum = Rows.Sum(r => r.Weight);
            return sum > 0 ? (float)(HeightF * row.Weight / sum) : 0;
        }
    }

    public partial class XRTableRowCollection : Collection<XRTableRow>
    {
        readonly XRTable table;
        internal XRTableRowCollection(XRTable table) { this.table = table; }
        public void AddRange(XRTableRow[] rows) { foreach (var r in rows) Add(r); }

        /// <summary>A row added to a laid-out table makes it taller by an average row.</summary>
        protected override void InsertItem(int index, XRTableRow item)
        {
            if (!table.Initializing && Count > 0 && table.HeightF > 0)
            {
                item.Weight = this.Average(r => r.Weight);
                table.HeightF += table.HeightF / Count;
            }
            base.InsertItem(index, item);
            item.Parent = table;
        }

        protected override void RemoveItem(int index)
        {
            if (!table.Initializing && Count > 1) table.HeightF -= table.RowHeight(this[index]);
            base.RemoveItem(index);
        }
    }

    public partial class XRTableRow : XRControl
    {
        public XRTableRow() { Cells = new XRTableCellCollection(this); }
        public XRTableCellCollection Cells { get; }
        public double Weight { get; set; } = 1;
        internal XRTable Table => Parent as XRTable;
    }

    public partial class XRTableCellCollection : XRCollection<XRTableCell>
    {
        internal XRTableCellCollection(XRTableRow row) : base(c => c.Parent = row) { }
    }

    public partial class XRTableCell : XRLabel
    {
        public double Weight { get; set; } = 1;
        internal float? ExplicitWidth { get; set; }
        internal XRTableRow Row => Parent as XRTableRow;

        /// <summary>A width given in code stays; the other cells share what is left of the table's width by weight.</summary>
        public override float WidthF
        {
            get
            {
                if (ExplicitWidth.HasValue) return ExplicitWidth.Value;
                var row = Row;
                var table = row?.Table;
                if (table == null) return base.WidthF;
                float rest = table.WidthF - row.Cells.Where(c => c.ExplicitWidth.HasValue).Sum(c => c.ExplicitWidth.Value);
                double weights = row.Cells.Where(c => !c.ExplicitWidth.HasValue).Sum(c => c.Weight);
                return weights > 0 && rest > 0 ? (float)(rest * Weight / weights) : 0;
            }
            set => ExplicitWidth = value;
        }
    }

    public partial class XRSummary
    {
        double total;
        public SummaryRunning Running { get; set; }
        public string FormatString { get; set; } = "";

        internal void Reset() => total = 0;
        internal void Add(object value) { if (value != null && !(value is DBNull)) total += Convert.ToDouble(value); }

        /// <summary>The sum of the values printed since the summary was last reset.</summary>
        public object GetResult() => total;
    }

    public partial class CalculatedField : Component
    {
        public string Name { get; set; }
        public string Expression { get; set; } = "";
        public string DataMember { get; set; } = "";
        public FieldType FieldType { get; set; }
    }

    public partial class FormattingRule : Component
    {
        public string Name { get; set; }
    }

    public partial class XRControlStyle
    {
        public string Name { get; set; }
        public Color BackColor { get; set; }
        public PaddingInfo Padding { get; set; }
    }

    public partial class XRWatermark : XtraPrinting.Drawing.Watermark { }

    public partial class GroupField
    {
        public GroupField(string fieldName, XRColumnSortOrder sortOrder) { FieldName = fieldName; SortOrder = sortOrder; }
        public string FieldName { get; }
        public XRColumnSortOrder SortOrder { get; }
    }

    public partial class HierarchyPrintOptions
    {
        public float Indent { get; set; }
    }

    public partial class Band : XRControl
    {
        public PageBreak PageBreak { get; set; }
        public bool Expanded { get; set; } = true;
    }

    public partial class DetailBand : Band
    {
        public HierarchyPrintOptions HierarchyPrintOptions { get; } = new HierarchyPrintOptions();
    }

    public partial class TopMarginBand : Band { }
    public partial class BottomMarginBand : Band { }
    public partial class PageHeaderBand : Band { }
    public partial class PageFooterBand : Band { }
    public partial class ReportHeaderBand : Band { }
    public partial class ReportFooterBand : Band { public bool PrintAtBottom { get; set; } }

    public partial class GroupBand : Band
    {
        public int Level { get; set; }
        public bool RepeatEveryPage { get; set; }
    }

    public partial class GroupHeaderBand : GroupBand
    {
        public GroupFieldCollection GroupFields { get; } = new GroupFieldCollection();
    }

    public partial class GroupFooterBand : GroupBand { public bool PrintAtBottom { get; set; } }

    public partial class XtraReport : XRControl, ISupportInitialize
    {
        public XtraReport()
        {
            Bands = new BandCollection(this);
        }

        public BandCollection Bands { get; }
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public Parameters.ParameterCollection Parameters { get; } = new Parameters.ParameterCollection();
        public XRCollection<IComponent> ComponentStorage { get; } = new XRCollection<IComponent>();
        public XRControlStyleSheet StyleSheet { get; } = new XRControlStyleSheet();
        public FormattingRuleSheet FormattingRuleSheet { get; } = new FormattingRuleSheet();
        public WatermarkCollection Watermarks { get; } = new WatermarkCollection();
        public object DataSource { get; set; }
        public string DataMember { get; set; } = "";
        public DXMargins Margins { get; set; } = new DXMargins(100, 100, 100, 100);
        public int PageWidth { get; set; } = 850;
        public int PageHeight { get; set; } = 1100;
        public DXPaperKind PaperKind { get; set; } = DXPaperKind.Letter;
        public bool Landscape { get; set; }
        public string Version { get; set; }
        public float SnapGridSize { get; set; }
        public ScriptLanguage ScriptLanguage { get; set; }
        public string ScriptsSource { get; set; } = "";

        ReportUnit reportUnit;
        public ReportUnit ReportUnit
        {
            get => reportUnit;
            set { reportUnit = value; Dpi = value == ReportUnit.TenthsOfAMillimeter ? 254f : value == ReportUnit.Pixels ? 96f : 100f; }
        }

        public void BeginInit() { }
        public void EndInit() { }
        public void BeginUpdate() { }
        public void EndUpdate() { }
    }
}

namespace DevExpress.XtraReports.Parameters
{
    public partial class Parameter : Component
    {
        public string Name { get; set; }
        public object Value { get; set; }
        public bool Visible { get; set; } = true;
    }

    public partial class ParameterCollection : Collection<Parameter>
    {
        public void AddRange(Parameter[] parameters) { foreach (var p in parameters) Add(p); }
        public Parameter this[string name] => this.FirstOrDefault(p => p.Name == name);
    }
}
