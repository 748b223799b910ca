' Prints a supplier training-compliance grid with one column per portfolio type. runreport must
' get a DataSet with "TrainingComplianceRegister", "PortfolioType" and "Compliance" tables. It
' builds matching header and detail cells for each portfolio type, stretches both tables to the
' page width, and then binds the register table. As each register row prints, Detail_BeforePrint
' looks up Compliance rows for that supplier contact and column. The report header is filled from
' the system setting that the constructor loads.
Imports Braletix.Library

Public Class rptTrainingComplianceRegister
    ''' <summary>
    ''' Set by runreport; until then Detail_BeforePrint does nothing.
    ''' </summary>
    Private mData As DataSet
    ''' <summary>
    ''' Stays Nothing if loading fails, and ReportHeader_BeforePrint then leaves the header labels
    ''' as designed.
    ''' </summary>
    Dim _info As DAL.SystemSetting
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Try
            ' Loads the setting with ID 1. If this throws, the footer brand line is skipped as
            ' well, because it comes after the load in the same Try.
            Me._info = DAL.SystemSettingsExtended.SelectSystemSetting(GlobalApp.ConnectionString, 1)
            lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName
        Catch ex As Exception
            Me._info = Nothing
        End Try
    End Sub
    Public Sub runreport(ByVal data As DataSet)
        mData = data
        Try
            ' BeginInit and EndInit bracket the column rebuild, and the Finally block runs EndInit
            ' even if BuildHeader throws.
            tbCompliance.BeginInit()
            tbDetailCompliance.BeginInit()
            Me.BuildHeader(data)
        Finally
            tbCompliance.EndInit()
            tbDetailCompliance.EndInit()
        End Try
        ' Binding happens after the columns exist, so the detail band repeats once per register
        ' row.
        Me.DataSource = data.Tables("TrainingComplianceRegister")
        Me.DataMember = "TrainingComplianceRegister"
    End Sub

    Private Sub BuildHeader(ByVal data As DataSet)
        Try
            ' Both rows are emptied together so the header and detail cells stay paired one-to-one
            ' if runreport is called again.
            Me.rowCompliance.Cells.Clear()
            Me.rowComplianceDetail.Cells.Clear()
            Dim fontdata As New Font("Arial Unicode MS", 9.0)
            Dim colWidth As Double = 120
            Dim tbPortfolioType As DataTable = data.Tables("PortfolioType")
            Dim ipage As Integer = PageWidth
            Dim i As Integer
            With tbPortfolioType
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        Dim cell As New DevExpress.XtraReports.UI.XRTableCell
                        cell.Borders = (DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom)
                        cell.Text = CType(.Item("TypeName"), String)
                        cell.Dpi = 254
                        cell.Font = fontdata
                        cell.Multiline = True
                        cell.StylePriority.UseBorders = False
                        cell.StylePriority.UseFont = False
                        cell.StylePriority.UseTextAlignment = False
                        cell.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                        ' Rotates the type names to vertical text so long names fit in the fixed
                        ' 120-unit columns.
                        cell.Angle = 90
                        cell.WidthF = colWidth
                        cell.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2)
                        Me.rowCompliance.Cells.Add(cell)

                        Dim cellDetail As New DevExpress.XtraReports.UI.XRTableCell
                        cellDetail.Borders = (DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right Or _
                            DevExpress.XtraPrinting.BorderSide.Bottom)
                        ' Holds "p_" plus PortfolioTypeID, for example "p_7"; Detail_BeforePrint
                        ' strips the prefix to get the ID back.
                        cellDetail.Tag = String.Format("p_{0}", .Item("PortfolioTypeID"))
                        cellDetail.Dpi = 254
                        cellDetail.Font = fontdata
                        cellDetail.Multiline = False
                        cellDetail.StylePriority.UseBorders = False
                        cellDetail.StylePriority.UseFont = False
                        cellDetail.StylePriority.UseTextAlignment = False
                        cellDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                        cellDetail.WidthF = colWidth
                        Me.rowComplianceDetail.Cells.Add(cellDetail)
                    End With
                Next
            End With


            '  Adjustment for width of table to PageWidth
            Me.tbCompliance.WidthF = Me.PageWidth - Me.Margins.Left - Me.Margins.Right - Me.tbCompliance.LeftF
            Dim colWidthAllow As Double = tbCompliance.WidthF / Me.rowCompliance.Cells.Count
            ' After AdjustSize, the detail table copies the header table's width and left position
            ' so their columns line up. The page width is then recalculated from the margins plus
            ' the table's extent, for example 100 + 50 + 2000 + 100 = 2250.
            Me.tbCompliance.AdjustSize()
            Me.tbDetailCompliance.WidthF = Me.tbCompliance.WidthF
            Me.tbDetailCompliance.LeftF = Me.tbCompliance.LeftF
            Me.PageWidth = CInt(Me.Margins.Left + Me.tbCompliance.LeftF + Me.tbCompliance.WidthF + Me.Margins.Right)

            '  Adjust other items
            Me.lblSupplier.WidthF = Me.tbCompliance.WidthF + Me.tbCompliance.LeftF - Me.lblSupplier.LeftF
            ' lblSupplier ends at the table's right edge, and the header label takes that same
            ' width.
            Me.lblHeader.WidthF = Me.lblSupplier.WidthF
            Me.tbReportHeader.WidthF = Me.PageWidth - Me.Margins.Left - Me.Margins.Right - Me.tbReportHeader.LeftF
        Finally
        End Try

    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Detail.BeforePrint
        If Me.mData Is Nothing Then
            Exit Sub
        End If

        ' Reads the SupplierContactID of the register row now printing.
        Dim supplier_contact_id As Long = CType(Me.GetCurrentColumnValue("SupplierContactID"), Long)
        Dim tbCompliance As DataTable = mData.Tables("Compliance")

        Dim portfolio_type As Long = 0
        Dim filter As String = ""
        For Each cell As DevExpress.XtraReports.UI.XRTableCell In Me.rowComplianceDetail.Cells
            ' Each cell is reset to blank and white first so marks from the previous supplier row
            ' don't carry over.
            cell.Text = ""
            cell.BackColor = Color.White
            If Not cell.Tag Is Nothing Then
                portfolio_type = 0
                ' If the Tag has no numeric ID, portfolio_type stays 0 and the filter looks for
                ' type 0.
                Long.TryParse(cell.Tag.ToString.Replace("p_", ""), portfolio_type)
                filter = String.Format("SupplierContactID={0} and PortfolioTypeID={1}", supplier_contact_id, portfolio_type)
                Dim rows() As DataRow = tbCompliance.Select(filter)
                If rows.Length > 0 Then
                    cell.Text = "x"
                    ' Only the first matching row's isExpired flag decides the red background, so
                    ' an "x" on white means the first match is not expired.
                    If CType(rows(0)("isExpired"), Boolean) = True Then
                        cell.BackColor = Color.Red
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReportHeader.BeforePrint
        If Me._info Is Nothing Then
            Exit Sub
        End If
        ' Each line joins the licensee name with contact fields from the loaded setting.
        Me.lblHD1.Text = String.Format("{0}, Telephone: {1} – Fax Number: {2}", GlobalApp.ConnLicensee, _info.Phone, _info.Fax)
        Me.lblHD2.Text = String.Format("Email: {0} – URL: {1}", _info.Email, _info.URL)

        Try
            ' Decodes the stored logo bytes into a bitmap. Any decoding error is caught silently
            ' and the picture box keeps its designed image.
            If Not _info.Logo Is Nothing Then
                Dim bytes() As Byte = _info.Logo
                Dim bytesLogo As New System.IO.MemoryStream(bytes)
                Dim bmp As New Bitmap(bytesLogo)
                Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
                Me.XrPictureBox1.Image = bmp
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
