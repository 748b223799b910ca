' Builds a DevExpress skills-matrix report with one detail row per supplier contact and one column
' per portfolio type and per machine, ticking each column the contact holds. The caller must run
' runreport with a DataSet before printing. It keeps the DataSet in mData, builds header and
' detail columns from the PortfolioType and Machine tables, and binds table 0. BuildHeader tags
' each detail cell with "p_" or "m_" plus the row id. For each printed record, Detail_BeforePrint
' reads those tags to look up matches in the Portfolio and AssetOperated tables, shading expired
' portfolios red. The report header shows contact details and a logo from the system setting
' loaded in the constructor.
Imports System.IO
Imports DevExpress.XtraPrinting
Public Class rptOperatorSkillsMatrixFull
    Dim mData As DataSet
    ''' <summary>
    ''' Holds system setting 1, or Nothing if loading it or setting the footer text throws;
    ''' ReportHeader_BeforePrint then leaves the header labels unchanged.
    ''' </summary>
    Private _info As Library.DAL.SystemSetting
    Public Sub New()
        InitializeComponent()
        Try
            _info = Library.DAL.SystemSettingsExtended.SelectSystemSetting(Library.GlobalApp.ConnectionString, 1)
            Me.lblReportFooter.Text = Library.GlobalApp.ReportFooterBrandName
        Catch ex As Exception
            _info = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The DataSet needs tables "PortfolioType", "Machine", "Portfolio" and "AssetOperated", plus a
    ''' table 0 to bind. mData must be set here before printing, because Detail_BeforePrint reads
    ''' it.
    ''' </summary>
    Public Sub runreport(ByVal data As DataSet)
        mData = data

        Try
            ' The Finally block ensures EndInit runs on all four tables even if BuildHeader
            ' throws.
            Me.tbAsset.BeginInit()
            Me.tbCompliance.BeginInit()
            Me.tbDetailAsset.BeginInit()
            Me.tbDetailCompliance.BeginInit()
            Me.BuildHeader(data)
        Finally
            Me.tbAsset.EndInit()
            Me.tbCompliance.EndInit()
            Me.tbDetailAsset.EndInit()
            Me.tbDetailCompliance.EndInit()
        End Try

        Me.DataSource = data.Tables(0)
        Me.DataMember = "OperatorMatrixFull"
    End Sub
    Private Sub BuildHeader(ByVal data As DataSet)
        Try
            ' Clearing first means a second runreport call rebuilds the columns instead of
            ' appending duplicates.
            rowCompliance.Cells.Clear()
            rowAsset.Cells.Clear()
            rowComplianceDetail.Cells.Clear()
            rowAssetDetail.Cells.Clear()

            Dim fo As New Font("Arial", 9)
            ' With Dpi 254 the units are tenths of a millimetre, so each column is 6 mm wide.
            Dim wth As Double = 60
            '----------------------------------------------------------------
            'build compliance header
            Dim tbP As DataTable = data.Tables("PortfolioType")
            Dim tbM As DataTable = data.Tables("Machine")
            Dim pageW As Integer = Me.PageWidth
            ' Each portfolio type adds a header cell and a detail cell of equal width, so header
            ' column i lines up with detail column i.
            For i As Integer = 0 To tbP.Rows.Count - 1
                Dim dr As DataRow = tbP.Rows(i)
                Dim cell As New DevExpress.XtraReports.UI.XRTableCell
                cell.Borders = BorderSide.Bottom + BorderSide.Left + BorderSide.Top + BorderSide.Right
                cell.Text = dr("name")
                cell.Dpi = 254.0F
                cell.Font = fo
                cell.Multiline = True
                cell.StylePriority.UseBorders = False
                cell.StylePriority.UseFont = False
                cell.StylePriority.UseTextAlignment = False
                cell.TextAlignment = TextAlignment.MiddleLeft
                ' The text is rotated 90 degrees so long names fit in narrow columns.
                cell.Angle = 90
                cell.WidthF = wth

                rowCompliance.Cells.Add(cell)

                'detail
                cell = New DevExpress.XtraReports.UI.XRTableCell
                cell.Borders = BorderSide.Right + BorderSide.Bottom + BorderSide.Left
                ' For example, id 7 gives the tag "p_7", which Detail_BeforePrint parses back to
                ' 7.
                cell.Tag = String.Format("p_{0}", dr("id"))
                cell.Dpi = 254.0F
                cell.Font = fo
                cell.Multiline = False
                cell.StylePriority.UseBorders = False
                cell.StylePriority.UseFont = False
                cell.StylePriority.UseTextAlignment = False
                cell.TextAlignment = TextAlignment.MiddleCenter
                cell.WidthF = wth
                rowComplianceDetail.Cells.Add(cell)
            Next i

            'build asset header----------------------------------------------
            For i As Integer = 0 To tbM.Rows.Count - 1
                Dim dr As DataRow = tbM.Rows(i)
                Dim cell As New DevExpress.XtraReports.UI.XRTableCell

                ' The first machine cell has no left border because it sits against the compliance
                ' table's last cell, whose right border already draws that line.
                If i = 0 Then
                    cell.Borders = BorderSide.Bottom + BorderSide.Right + BorderSide.Top
                Else
                    cell.Borders = BorderSide.Bottom + BorderSide.Left + BorderSide.Top + BorderSide.Right
                End If
                cell.Text = dr("name")
                cell.Dpi = 254.0F
                cell.Font = fo
                cell.Multiline = True
                cell.StylePriority.UseBorders = False
                cell.StylePriority.UseFont = False
                cell.StylePriority.UseTextAlignment = False
                cell.TextAlignment = TextAlignment.MiddleLeft
                cell.Angle = 90
                cell.WidthF = wth

                rowAsset.Cells.Add(cell)

                'detail
                cell = New DevExpress.XtraReports.UI.XRTableCell
                If i = 0 Then
                    cell.Borders = BorderSide.Bottom + BorderSide.Right
                Else
                    cell.Borders = BorderSide.Bottom + BorderSide.Right + BorderSide.Left
                End If
                cell.Tag = String.Format("m_{0}", dr("id"))
                cell.Dpi = 254.0F
                cell.Font = fo
                cell.Multiline = False
                cell.StylePriority.UseBorders = False
                cell.StylePriority.UseFont = False
                cell.StylePriority.UseTextAlignment = False
                cell.TextAlignment = TextAlignment.MiddleCenter
                cell.WidthF = wth
                rowAssetDetail.Cells.Add(cell)
            Next
            '----------------------------------------------------------------
            tbCompliance.WidthF = (Me.PageWidth - (Me.Margins.Left + Me.Margins.Right)) - tbCompliance.LeftF

            Dim w As Double = (tbCompliance.WidthF) / rowCompliance.Cells.Count

            tbCompliance.AdjustSize()
            tbAsset.AdjustSize()

            tbAsset.LeftF = tbCompliance.LeftF + tbCompliance.WidthF

            ' The detail tables copy the header tables' left edge and width so the tick cells sit
            ' under their headers.
            tbDetailCompliance.WidthF = tbCompliance.WidthF
            tbDetailCompliance.LeftF = tbCompliance.LeftF

            tbDetailAsset.WidthF = tbAsset.WidthF
            tbDetailAsset.LeftF = tbAsset.LeftF

            ' The page widens to fit both tables plus the margins. For example, margins of 100,
            ' tbAsset.LeftF 1000 and width 600 give a PageWidth of 1800.
            Me.PageWidth = Me.Margins.Left + tbAsset.LeftF + tbAsset.WidthF + Me.Margins.Right
            lblSupplier.WidthF = tbAsset.LeftF + tbAsset.WidthF - 2.5
            lblHeader.WidthF = lblSupplier.WidthF

            ' This centres the label: with PageWidth 1800 and a label width of 400, LeftF becomes
            ' 700.
            lblPageInfor.LeftF = (Me.PageWidth / 2) - (lblPageInfor.WidthF / 2)

            tbReportHeader.WidthF = Me.PageWidth - (Me.Margins.Left + Me.Margins.Right) - tbReportHeader.LeftF

        Finally

        End Try
    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Detail.BeforePrint
        'set data value
        Dim supContactID As Long = CType(Me.GetCurrentColumnValue("SupplierContactID"), Long)

        'compliance
        Dim tbP As DataTable = mData.Tables("Portfolio")
        Dim cellID As Long = 0
        Dim cellFil As String = ""

        ' The same detail cells are reused for every record, so each is reset to blank and white
        ' first. Otherwise ticks and red shading from the previous contact would remain.
        For Each cel As DevExpress.XtraReports.UI.XRTableCell In rowComplianceDetail.Cells
            Dim findRow As DataRow() = Nothing
            cel.Text = ""
            cel.BackColor = System.Drawing.Color.White

            If Not cel.Tag Is Nothing Then
                'calculate
                cellID = 0
                ' If the tag does not parse, cellID stays 0 and the lookup searches for
                ' PortfolioTypeID 0.
                Long.TryParse(cel.Tag.ToString.Replace("p_", ""), cellID)

                ' For example, contact 12 and tag "p_7" give "SupplierContactID=12 and
                ' PortfolioTypeID=7".
                cellFil = String.Format("SupplierContactID={0} and PortfolioTypeID={1}", supContactID, cellID)
                findRow = tbP.Select(cellFil)
                If findRow.Length > 0 Then
                    cel.Text = "✓"

                    ' Only the first matching row's isExpired decides the colour.
                    If CType(findRow(0)("isExpired"), Boolean) = True Then
                        cel.BackColor = System.Drawing.Color.Red
                    End If

                End If
            End If
        Next
        'asset
        tbP = mData.Tables("AssetOperated")

        Dim mID As Long = 0
        ' Asset cells get only a tick; they have no expiry shading and no colour reset.
        For Each cel As DevExpress.XtraReports.UI.XRTableCell In rowAssetDetail.Cells
            Dim findRow As DataRow() = Nothing
            cel.Text = ""
            If Not cel.Tag Is Nothing Then
                mID = 0
                Long.TryParse(cel.Tag.ToString.Replace("m_", ""), mID)

                cellFil = String.Format("SupplierContactID={0} and MachineID={1}", supContactID, mID)
                findRow = tbP.Select(cellFil)
                If findRow.Length > 0 Then cel.Text = "✓"
            End If
        Next
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ReportHeader.BeforePrint
        ' Without a loaded setting the header labels keep their designer text.
        If _info Is Nothing Then Return
        Me.lblHD1.Text = String.Format("{0}, Telephone: {1} – Fax Number: {2}", Library.GlobalApp.ConnLicensee, _info.Phone, _info.Fax)
        Me.lblHD2.Text = String.Format("Email: {0} – URL: {1}", _info.Email, _info.URL)

        Try
            ' The logo bytes are decoded into a Bitmap. Any decoding error is swallowed, so the
            ' header prints without a logo.
            If Not _info.Logo Is Nothing Then
                Dim bytes As Byte() = _info.Logo
                Dim ms As New MemoryStream(bytes)
                Dim bmp As New Bitmap(ms)
                Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
                Me.XrPictureBox1.Image = bmp
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
