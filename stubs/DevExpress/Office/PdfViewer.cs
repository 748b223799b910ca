// Stand-in for DevExpress.XtraPdfViewer.PdfViewer: a plain Windows Forms text box that shows the text of
// each page of the loaded PDF, read through PdfPig. No page is drawn.
using System.IO;
using System.Text;
using System.Windows.Forms;
using UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor;

namespace DevExpress.XtraPdfViewer
{
    public enum PdfNavigationPaneVisibility { Default, Visible, Hidden, Collapsed, Expanded }
    public enum PdfNavigationPanePageVisibility { Default, None, All, Bookmarks, Thumbnails, Attachments }
    public enum PdfCursorMode { SelectTool, HandTool, MarqueeZoom, Custom }

    public partial class PdfViewer : Control
    {
        readonly TextBox view = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill };

        public PdfViewer() { Controls.Add(view); }

        /// <summary>
        /// These settings are only stored and change nothing in this stub, whereas the DevExpress
        /// viewer uses them for its navigation pane, cursor tool and comments.
        /// </summary>
        public PdfNavigationPaneVisibility NavigationPaneVisibility { get; set; }
        public PdfNavigationPanePageVisibility NavigationPanePageVisibility { get; set; }
        public PdfCursorMode CursorMode { get; set; }
        public bool AllowCommentFiltering { get; set; } = true;
        public bool AllowCommentReplies { get; set; } = true;
        public bool AllowCommentSorting { get; set; } = true;
        public bool ReadOnly { get; set; }

        public void LoadDocument(string path) => LoadDocument(File.ReadAllBytes(path));

        public void LoadDocument(Stream stream)
        {
            var copy = new MemoryStream();
            stream.CopyTo(copy);
            LoadDocument(copy.ToArray());
        }

        void LoadDocument(byte[] bytes)
        {
            var sb = new StringBuilder();
            using (var doc = UglyToad.PdfPig.PdfDocument.Open(bytes))
            {
                foreach (var page in doc.GetPages())
                {
                    sb.Append("--- Page ").Append(page.Number).Append(" of ").Append(doc.NumberOfPages).Append(" ---\r\n");
                    sb.Append(ContentOrderTextExtractor.GetText(page).Replace("\r\n", "\n").Replace("\n", "\r\n")).Append("\r\n\r\n");
                }
            }
            view.Text = sb.ToString();
        }

        public void CloseDocument() => view.Text = "";
    }
}
