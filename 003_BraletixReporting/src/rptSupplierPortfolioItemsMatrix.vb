' Builds a matrix report with one rotated header column per portfolio type and, for each register
' row, one detail cell per type. Each cell shows "x" when a matching compliance row exists and is
' shaded red when that row is expired. Callers construct the report, then call runreport with a
' DataSet holding PortfolioType, TrainingComplianceRegister and Compliance tables. The stored
' DataSet is read again during printing, while the system settings loaded in the constructor fill
' the header lines and logo.
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.IO
Imports Braletix.Library

Public Class rptSupplierPortfolioItemsMatrix
    Dim mData As System.Data.DataSet
    Dim _info As Library.DAL.SystemSetting
    Public Sub New()
        InitializeComponent()

        Try
            ' Loads the settings row with id 1; if this throws, the brand label below is skipped
            ' too and _info stays Nothing, so ReportHeader_BeforePrint leaves the header lines
            ' unchanged.
            _info = DAL.SystemSettingsExtended.SelectSystemSetting(
                        GlobalApp.ConnectionString, 1)
            lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName
        Catch ex As Exception
            _info = Nothing
        End Try
    End Sub

    Public Sub runreport(ByVal data As System.Data.DataSet)
        mData = data
        Try
            ' Layout is suspended while cells are replaced, and the Finally block ends it even if
            ' BuildHeader throws.
            tbCompliance.BeginInit()
            tbDetailCompliance.BeginInit()
            BuildHeader(data)
        Finally
            tbCompliance.EndInit()
            tbDetailCompliance.EndInit()
        End Try

        ' Binding happens after the columns exist, so every detail band printed for a register row
        ' already has its per-type cells.
        DataSource = data.Tables("TrainingComplianceRegister")
        DataMember = "TrainingComplianceRegister"
    End Sub
    Private Sub BuildHeader(ByVal data As System.Data.DataSet)
        Try
            ' Both rows are emptied first so a repeated call does not append duplicate columns;
            ' header and detail cells are added in pairs and stay aligned by index.
            rowCompliance.Cells.Clear()
            rowComplianceDetail.Cells.Clear()
            Dim lblFont = New Font("Arial Unicode MS", 9)
            ' The default of 120 is kept when there are no types or more than 19.
            Dim dWidth As Double = 120
            Dim dataTable = data.Tables("PortfolioType")
            ' With 1 to 19 types the columns share the space right of tbReportHeader.LeftF;
            ' e.g. (1100 - 217.67 - 20 - 20) / 10 types ≈ 84.2 each. Past 19 each column keeps 120
            ' and the page widens below.
            If dataTable.Rows.Count > 0 AndAlso dataTable.Rows.Count <= 19 Then
                dWidth = (PageWidth - tbReportHeader.LeftF - Margins.Left - Margins.Right) / dataTable.Rows.Count
            End If
            Dim rptWidth As Single
            For i = 0 To dataTable.Rows.Count - 1
                Dim row = dataTable.Rows(i)
                Dim cell = New XRTableCell
                With cell
                    .Borders = BorderSide.Top Or BorderSide.Bottom Or BorderSide.Left Or BorderSide.Right
                    .Text = row("TypeName")
                    .Dpi = 254.0
                    .Font = lblFont
                    .Multiline = True
                    .StylePriority.UseBorders = False
                    .StylePriority.UseFont = False
                    .StylePriority.UseTextAlignment = False
                    .TextAlignment = TextAlignment.MiddleCenter
                    .Angle = 90
                    .WidthF = dWidth
                    .Padding = New PaddingInfo(2, 2, 2, 2)
                End With
                rowCompliance.Cells.Add(cell)

                Dim cellDetail = New XRTableCell
                With cellDetail
                    .Borders = BorderSide.Bottom Or BorderSide.Left Or BorderSide.Right
                    ' The tag carries the type id as "p_<id>", which Detail_BeforePrint parses
                    ' back to build its filter.
                    .Tag = String.Format("p_{0}", row("PortfolioTypeID"))
                    .Dpi = 254.0
                    .Font = lblFont
                    .Multiline = False
                    .StylePriority.UseBorders = False
                    .StylePriority.UseFont = False
                    .StylePriority.UseTextAlignment = False
                    .TextAlignment = TextAlignment.MiddleCenter
                    .WidthF = dWidth
                End With
                rowComplianceDetail.Cells.Add(cellDetail)
            Next
            ' The table is never narrower than the printable space right of its left edge; with 25
            ' types at 120 each, 3000 is taken instead.
            tbCompliance.WidthF = Math.Max(PageWidth - Margins.Left - Margins.Right - tbCompliance.LeftF, CSng(dWidth * dataTable.Rows.Count))
            tbCompliance.AdjustSize()

            tbDetailCompliance.WidthF = tbCompliance.WidthF
            tbDetailCompliance.LeftF = tbCompliance.LeftF
            rptWidth = Margins.Left + tbCompliance.LeftF + tbCompliance.WidthF + Margins.Right
            ' The page width grows to fit the table plus both margins, and the header label and
            ' table are then stretched to match.
            PageWidth = rptWidth
            lblHeader.WidthF = PageWidth - Margins.Left - Margins.Right
            tbReportHeader.WidthF = PageWidth - Margins.Left - Margins.Right - tbReportHeader.LeftF
        Finally

        End Try
    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Detail.BeforePrint
        If mData Is Nothing Then
            Exit Sub
        End If
        Dim CompliancePortfolioId As Long = GetCurrentColumnValue("Id")
        Dim dataComplianceTable = mData.Tables("Compliance")
        Dim portfolioTypeId As Long = 0
        Dim filter As String = ""
        Dim drComplianceSelected() As DataRow
        ' The cells are shared by every detail row, so each one is reset before filling; otherwise
        ' the previous row's "x" or red would remain.
        For Each cell As XRTableCell In rowComplianceDetail.Cells
            cell.Text = ""
            cell.BackColor = Color.White
            If (cell.Tag IsNot Nothing) Then
                portfolioTypeId = 0
                ' A tag that fails to parse leaves the id at 0, so the filter then looks for
                ' PortfolioTypeID=0.
                Long.TryParse(cell.Tag.ToString.Replace("p_", ""), portfolioTypeId)
                ' For example, register Id 7 and tag "p_3" give "Id=7 and PortfolioTypeID=3".
                filter = String.Format("Id={0} and PortfolioTypeID={1}", CompliancePortfolioId, portfolioTypeId)
                drComplianceSelected = dataComplianceTable.Select(filter)
                If drComplianceSelected.Length > 0 Then
                    cell.Text = "x"
                    ' Only the first matching compliance row decides the colour.
                    If drComplianceSelected(0)("isExpired") Then
                        cell.BackColor = Color.Red
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ReportHeader.BeforePrint
        If _info Is Nothing Then
            Exit Sub
        End If
        lblHD1.Text = String.Format("{0}, Telephone: {1} – Fax Number: {2}", Braletix.Library.GlobalApp.ConnLicensee, _info.Phone, _info.Fax)
        lblHD2.Text = String.Format("Email: {0} – URL: {1}", _info.Email, _info.URL)
        Try
            ' Any failure while decoding the logo is swallowed, so the header still prints its
            ' text without a picture.
            If _info.Logo IsNot Nothing Then
                Dim imageData As Byte() = _info.Logo
                Dim bitmap As New Bitmap(New MemoryStream(imageData))
                XrPictureBox1.Sizing = ImageSizeMode.ZoomImage
                XrPictureBox1.Image = bitmap
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
