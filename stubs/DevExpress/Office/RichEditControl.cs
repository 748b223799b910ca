// Stand-in for DevExpress.XtraRichEdit.RichEditControl: holds a stand-in Document, loads it from RTF, .docx,
// HTML or text, saves it as .docx, HTML, RTF-less plain text, and exports it to PDF through PdfPig. On screen
// it is a plain Windows Forms text box that shows the document's text; edits there replace the document.
// PDF permissions and passwords are not written (PdfPig writes no encryption).
using System;
using System.IO;
using System.Windows.Forms;
using DevExpress.Office;
using DevExpress.XtraPrinting;
using DevExpress.XtraRichEdit.API.Native;

namespace DevExpress.XtraRichEdit
{
    public enum DocumentFormat { Undefined, PlainText, Rtf, Html, OpenXml, Mht, WordML, OpenDocument, Doc, ePub }
    public enum RichEditViewType { Simple, Draft, PrintLayout }
    public enum DocumentLayoutUnit { Document, Twip, Pixel }
    public enum RichEditRulerVisibility { Auto, Visible, Hidden }
    public enum PrintPreviewFormKind { Default, Normal, Ribbon, Bars }

    public partial class DocumentSaveOptions
    {
        public DocumentFormat CurrentFormat { get; set; } = DocumentFormat.Rtf;
    }

    public partial class RulerOptions
    {
        public RichEditRulerVisibility Visibility { get; set; }
    }

    public partial class PrintingOptions
    {
        public PrintPreviewFormKind PrintPreviewFormKind { get; set; }
    }

    public partial class RichEditControlOptions
    {
        public DocumentSaveOptions DocumentSaveOptions { get; } = new DocumentSaveOptions();
        public RulerOptions HorizontalRuler { get; } = new RulerOptions();
        public RulerOptions VerticalRuler { get; } = new RulerOptions();
        public PrintingOptions Printing { get; } = new PrintingOptions();
    }

    public partial class RichEditControl : Control
    {
        readonly System.Windows.Forms.TextBox view = new System.Windows.Forms.TextBox { Multiline = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, WordWrap = true };
        bool showing;
        int updates;

        public RichEditControl()
        {
            Controls.Add(view);
            view.TextChanged += (s, e) =>
            {
                if (showing) return;
                OfficeFormats.ReadText(Document, view.Text);
            };
        }

        public Document Document { get; } = new Document();
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        /// <summary>
        /// ActiveViewType, LayoutUnit, Options and MenuManager are only stored here, while in
        /// DevExpress the view type and ruler options change how the document is shown.
        /// </summary>
        public RichEditViewType ActiveViewType { get; set; } = RichEditViewType.PrintLayout;
        public DocumentLayoutUnit LayoutUnit { get; set; }
        public bool ReadOnly { get => view.ReadOnly; set => view.ReadOnly = value; }
        public object MenuManager { get; set; }

        /// <summary>The document's plain text; setting it replaces the document.</summary>
        public override string Text
        {
            get => Document.Text;
            set { OfficeFormats.ReadText(Document, value ?? ""); Show(); }
        }

        void Show()
        {
            if (updates > 0) return;
            showing = true;
            view.Text = Document.Text;
            showing = false;
        }

        public void BeginUpdate() => updates++;

        public void EndUpdate()
        {
            if (updates > 0) updates--;
            Show();
        }

        public void LoadDocument(string fileName)
        {
            OfficeFormats.Read(Document, File.ReadAllBytes(fileName), Path.GetExtension(fileName));
            Show();
        }

        public void SaveDocument(string fileName, DocumentFormat documentFormat)
        {
            using (var fs = File.Create(fileName)) SaveDocument(fs, documentFormat);
        }

        public void SaveDocument(Stream stream, DocumentFormat documentFormat)
        {
            if (documentFormat == DocumentFormat.OpenXml) OfficeFormats.WriteDocx(Document, stream);
            else
            {
                string text = documentFormat == DocumentFormat.Html ? OfficeFormats.WriteHtml(Document) : documentFormat == DocumentFormat.PlainText ? Document.Text : null;
                // Only OpenXml, Html and PlainText are written; Rtf and the other formats throw
                // here, whereas the DevExpress control saves them.
                if (text == null) throw new NotSupportedException("Saving as " + documentFormat + " is not available; use OpenXml, Html or PlainText.");
                var bytes = System.Text.Encoding.UTF8.GetBytes(text);
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        public void ExportToPdf(string fileName) => ExportToPdf(fileName, null);

        /// <summary>
        /// The options argument is never read, unlike DevExpress, where it shapes the exported PDF.
        /// </summary>
        public void ExportToPdf(string fileName, PdfExportOptions options)
        {
            using (var fs = File.Create(fileName)) OfficeFormats.WritePdf(Document, fs);
        }

        public string HtmlText
        {
            get => OfficeFormats.WriteHtml(Document);
            set { OfficeFormats.ReadHtml(Document, value ?? ""); Show(); }
        }
    }
}
