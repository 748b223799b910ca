Imports DevExpress.XtraReports.UI

''' <summary>
''' The body of a docket print (rptPreStart, rptWebDocketSummary): the docket's details, then its
''' attachments, dump sites, pre-start questions and tolls, each from its own table of the data
''' set (webDocket, webDocketAttachment, webDocketDumpSite, webPreStartQuestions, webDocketTolls),
''' then the signature. NoAttachment, NoDumpsite, NoQuestion and NoToll hide a section.
''' </summary>
Public Class rptPreStart_Sub1
    Inherits XtraReport

    ''' <summary>
    ''' Every table, section title and subreport spans this width, so all sections line up in a
    ''' single column.
    ''' </summary>
    Private Const WIDTH As Single = 750.0!
    ''' <summary>
    ''' These are kept as fields so that NoAttachment, NoDumpsite, NoQuestion and NoToll can hide a
    ''' section after construction, and so that BeforePrint can hand each one the data set.
    ''' </summary>
    Private ReadOnly mAttachments, mDumpSites, mQuestions, mTolls As XRSubreport

    Public Sub New(ByVal signature As Image, ByVal isShowToll As Boolean, ByVal ShowInternalJobNumber As Boolean)
        MyBase.New()
        Me.DataMember = "webDocket"

        ' Captions and fields are parallel lists, because Grid pairs captions(i) with fields(i).
        ' Any insert must go into both at the same index. With ShowInternalJobNumber the internal
        ' number becomes the second row, right after Docket No.
        Dim captions As New List(Of String) From {"Docket No.", "Contact", "Email", "PO Number", "Start", "Finish", "Travel Time", "Down Time", "Work Description", "Notes"}
        Dim fields As New List(Of String) From {"DocketNum", "ContactName", "Email", "PONumber", "StartTime", "FinishTime", "TravelTime", "DownTime", "WorkDescription", "JobNotes"}
        If ShowInternalJobNumber Then
            captions.Insert(1, "Internal Job No.")
            fields.Insert(1, "InternalJobNumber")
        End If
        Dim detail As New DetailBand()
        ' With asRows True each field gets its own 25-high row, so the details table is 25 × 10 =
        ' 250 high, or 275 with the internal job number.
        detail.Controls.Add(Grid(captions.ToArray, fields.ToArray, True))

        mAttachments = Section("Attachments", "webDocketAttachment", {"AttachmentName", "Units"})
        mDumpSites = Section("Dump Sites", "webDocketDumpSite", {"DumpSiteName", "Material", "Units"})
        mQuestions = Section("Pre-start Questions", "webPreStartQuestions", {"Question", "Answer"})
        mTolls = Section("Tolls", "webDocketTolls", {"TollName", "Unit"})
        mTolls.Visible = isShowToll
        Dim footer As New ReportFooterBand()
        Dim top As Single = 0
        ' The sections stack by a running top that grows by each subreport's 50 height:
        ' Attachments at 0, Dump Sites at 50, Questions at 100, Tolls at 150 and the signature at
        ' 200. The positions are set here whatever the sections' visibility.
        For Each s As XRSubreport In {mAttachments, mDumpSites, mQuestions, mTolls}
            s.LocationFloat = New DevExpress.Utils.PointFloat(0, top)
            footer.Controls.Add(s)
            top += s.HeightF
        Next
        If signature IsNot Nothing Then
            ' The caption is 25 high, so the picture starts at top + 25. Squeeze shrinks a larger
            ' signature to fit 250×100 and does not enlarge a smaller one.
            Dim caption As New XRLabel With {.Text = "Signature", .LocationFloat = New DevExpress.Utils.PointFloat(0, top), .SizeF = New SizeF(WIDTH, 25)}
            Dim picture As New XRPictureBox With {.Image = signature, .LocationFloat = New DevExpress.Utils.PointFloat(0, top + 25), .SizeF = New SizeF(250, 100), .Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze}
            footer.Controls.AddRange(New XRControl() {caption, picture})
        End If
        Me.Bands.AddRange(New Band() {detail, footer})
    End Sub

    Public Sub NoAttachment()
        mAttachments.Visible = False
    End Sub

    Public Sub NoDumpsite()
        mDumpSites.Visible = False
    End Sub

    Public Sub NoQuestion()
        mQuestions.Visible = False
    End Sub

    Public Sub NoToll()
        mTolls.Visible = False
    End Sub

    ''' <summary>
    ''' The sections read the data set this report is given.
    ''' </summary>
    Private Sub rptPreStart_Sub1_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        ' The section reports get no data source in Section, so this must run before printing.
        ' Each one then takes the table named by its own DataMember.
        For Each s As XRSubreport In {mAttachments, mDumpSites, mQuestions, mTolls}
            s.ReportSource.DataSource = Me.DataSource
        Next
    End Sub

    ''' <summary>
    ''' A titled list of one table's rows.
    ''' </summary>
    Private Function Section(ByVal title As String, ByVal table As String, ByVal columns As String()) As XRSubreport
        ' Because the DataMember is the table name, the detail band repeats once for each row of
        ' that table.
        Dim report As New XtraReport With {.DataMember = table}
        Dim header As New ReportHeaderBand()
        header.Controls.Add(New XRLabel With {.Text = title, .SizeF = New SizeF(WIDTH, 25), .Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)})
        Dim rows As New DetailBand()
        ' The column names serve as both captions and fields. With asRows False the captions are
        ' never printed, so each data row shows its bound cells with no headings.
        rows.Controls.Add(Grid(columns, columns, False))
        report.Bands.AddRange(New Band() {header, rows})
        Return New XRSubreport With {.ReportSource = report, .SizeF = New SizeF(WIDTH, 50)}
    End Function

    ''' <summary>
    ''' Bound cells: one row of cells across (asRows False), or a caption and a cell on each row.
    ''' </summary>
    Private Function Grid(ByVal captions As String(), ByVal fields As String(), ByVal asRows As Boolean) As XRTable
        ' The height is 25 for each field when laid out as rows, or a single 25-high row
        ' otherwise.
        Dim table As New XRTable With {.SizeF = New SizeF(WIDTH, If(asRows, 25 * fields.Length, 25))}
        ' BeginInit and EndInit bracket the row and cell additions.
        table.BeginInit()
        Dim row As XRTableRow = Nothing
        For i As Integer = 0 To fields.Length - 1
            ' With asRows False the row is created only for the first field, and every later cell
            ' joins it. With asRows True each field starts a new row.
            If row Is Nothing OrElse asRows Then
                row = New XRTableRow()
                table.Rows.Add(row)
                If asRows Then row.Cells.Add(New XRTableCell With {.Text = captions(i), .Weight = 1})
            End If
            ' A caption has weight 1 and a value weight 3, so they split 750 into 187.5 and 562.5.
            ' In a single row every cell weighs 1, so three columns get 250 each.
            Dim cell As New XRTableCell With {.Weight = If(asRows, 3, 1)}
            ' No data source is given here, so the cell binds to the field of the report it sits
            ' in.
            cell.DataBindings.Add(New XRBinding("Text", Nothing, fields(i)))
            row.Cells.Add(cell)
        Next
        table.EndInit()
        Return table
    End Function

End Class
