' Exports a DevExpress ColumnView to a file the user picks. Each public ExportTo method passes an
' extension and a dialog filter to ExportTo. ExportTo asks for a file name, writes the file
' through ExportToCore and then offers to open it; if an exception is thrown, it runs EndExport
' and shows an error box. The view must be supplied through the ColumnView constructor or
' ExportView before exporting.
Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors

Public Class GridExport
    Private Const ExportFileOpen As String = "Do you want to open this file?"
    Private Const Export As String = "Export"
    Private Const ExportError As String = "An error occured while exporting"
    Private Const PDFOpenFileFilter As String = "PDF document (*.pdf)|*.pdf"
    Private Const HTMLOpenFileFilter As String = "HTML document (*.html)|*.html"
    Private Const MHTOpenFileFilter As String = "MHT document (*.mht)|*.mht"
    Private Const XLSOpenFileFilter As String = "XLS document (*.xls)|*.xls"
    Private Const PNGOpenFileFilter As String = "PNG image (*.png)|*.png"

    ''' <summary>
    ''' When no view is set, ExportToCore returns without writing anything, but ExportTo still goes
    ''' on to offer to open the chosen file.
    ''' </summary>
    Private MainView As ColumnView = Nothing
    Property ExportView() As ColumnView
        Get
            Return MainView
        End Get
        Set(ByVal value As ColumnView)
            MainView = value
        End Set
    End Property

    Public Sub New()
    End Sub
    Dim m_mainform As Form = Nothing
    Public Sub New(ByVal _form As Form)
        m_mainform = _form
    End Sub

    Public Sub New(ByVal _gridView As ColumnView)
        MainView = _gridView
    End Sub
    Private Sub ExportTo(ByVal ext As String, ByVal filter As String)
        Dim fileName As String = GridExport.GetFileName(String.Format("*.{0}", ext), filter)
        ' An empty name means the user cancelled the dialog, so nothing is exported or opened.
        If Not String.IsNullOrEmpty(fileName) Then
            Try
                ExportToCore(fileName, ext)
                OpenExportedFile(fileName)
            Catch
                EndExport()
                ShowExportErrorMessage()
            End Try
        End If
    End Sub
    Private Sub ExportToCore(ByVal filename As String, ext As String)
        If MainView Is Nothing Then
            Exit Sub
        End If

        StartExport()

        ' Saved so the wait cursor shown during the export can be put back afterwards.
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        ExportView.OptionsPrint.ShowPrintExportProgress = True

        ' The extension is matched case-sensitively against the lowercase values passed by the
        ' public methods. An unrecognised value writes no file.
        If ext = "rtf" Then
            ExportView.ExportToRtf(filename)
        End If

        If ext = "pdf" Then
            ExportView.ExportToPdf(filename)
        End If

        If ext = "mht" Then
            ExportView.ExportToMht(filename)
        End If

        If ext = "html" Then
            ExportView.ExportToHtml(filename)
        End If

        If ext = "txt" Then
            ExportView.ExportToText(filename)
        End If

        If ext = "xls" Then
            Dim XLSExpOpts As New XlsExportOptionsEx()
            ExportView.ExportToXls(filename, XLSExpOpts)
        ElseIf ext = "xlsx" Then
            Dim XLSXExpOpts As New XlsxExportOptionsEx()
            ExportView.ExportToXlsx(filename, XLSXExpOpts)
        End If
        Cursor.Current = currentCursor
        EndExport()

    End Sub

    ''' <summary>
    ''' StartExport and EndExport are empty hooks for subclasses. EndExport runs whether the export
    ''' succeeds or fails.
    ''' </summary>
    Protected Overridable Sub StartExport()
    End Sub

    Protected Overridable Sub EndExport()
    End Sub

    Protected Overridable Sub Export_Progress(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.ChangeEventArgs)
    End Sub

    Public Sub ExportToPDF()
        ExportTo("pdf", PDFOpenFileFilter)
    End Sub
    Public Sub ExportToHTML()
        ExportTo("html", HTMLOpenFileFilter)
    End Sub
    Public Sub ExportToMHT()
        ExportTo("mht", MHTOpenFileFilter)
    End Sub
    Public Sub ExportToXLS()
        ExportTo("xls", XLSOpenFileFilter)
    End Sub

    Public Sub ExportToXLSX()
        ExportTo("xlsx", "XLSX document (*.xlsx)|*.xlsx")
    End Sub

    Public Sub ExportToRTF()
        ExportTo("rtf", "RTF document (*.rtf)|*.rtf")
    End Sub

    Public Sub ExportToText()
        ExportTo("txt", "Text document (*.txt)|*.txt")
    End Sub
    Public Shared Function GetFileName(ByVal extension As String, ByVal filter As String) As String
        Using sfd As New SaveFileDialog()
            sfd.Filter = filter
            sfd.DefaultExt = extension
            ' Returns the chosen path only on OK. Cancelling or closing the dialog gives
            ' String.Empty, and the Using block disposes the dialog either way.
            If sfd.ShowDialog() = DialogResult.OK Then
                Return sfd.FileName
            End If
        End Using
        Return String.Empty
    End Function

    Public Shared Sub OpenExportedFile(ByVal fileName As String)
        If XtraMessageBox.Show(ExportFileOpen, Export, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Starting a Process with only the file name relies on the shell to open the file in
            ' its associated program. Any failure to start is ignored.
            Dim prc As New Process()
            Try
                prc.StartInfo.FileName = fileName
                prc.Start()
            Catch
            End Try
        End If
    End Sub

    Public Shared Sub ShowExportErrorMessage()
        XtraMessageBox.Show(ExportError, Export, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
