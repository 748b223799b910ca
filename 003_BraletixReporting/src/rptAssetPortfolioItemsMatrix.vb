' Builds a matrix report with one printed row per supplier machine and one column per portfolio
' type. The caller must call runreport first. It stores the DataSet, then BuildHeader creates a
' rotated header cell and a tagged detail cell for each row of the "PortfolioType" table, sizes
' the tables and the page, and the report is bound to "AssetPortfolioMatrix". While printing,
' Detail_BeforePrint reads each detail cell's tag to look up the "Compliance" table for the
' current machine. The report header fills in contact lines and a logo from the settings loaded in
' the constructor.
Imports System.ComponentModel

Public Class rptAssetPortfolioItemsMatrix


    Dim mData As DataSet
    ''' <summary>
    ''' Settings record with ID 1; it stays Nothing when loading fails, and ReportHeader_BeforePrint
    ''' then leaves the contact lines and logo unset.
    ''' </summary>
    Dim _info As Library.DAL.SystemSetting

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Try
            _info = Library.DAL.SystemSettingsExtended.SelectSystemSetting(Library.GlobalApp.ConnectionString, 1)
            lblReportFooterBrand.Text = Library.GlobalApp.ReportFooterBrandName

        Catch ex As Exception
            _info = Nothing
        End Try
    End Sub

    Public Sub runreport(ByVal data As DataSet)
        ' Kept for Detail_BeforePrint, which does nothing until this field is set.
        mData = data

        Try
            ' BeginInit and EndInit bracket the column rebuild, and the Finally block makes
            ' EndInit run even if BuildHeader throws.
            Me.tbCompliance.BeginInit()
            Me.tbDetailCompliance.BeginInit()
            BuildHeader(data)
        Finally
            Me.tbCompliance.EndInit()
            Me.tbDetailCompliance.EndInit()
        End Try

        ' Bound only after the columns exist; each detail band prints one AssetPortfolioMatrix
        ' row, which must supply SupplierMachineID.
        Me.DataSource = data.Tables("AssetPortfolioMatrix")
        Me.DataMember = "AssetPortfolioMatrix"

    End Sub

    Private Sub BuildHeader(ByVal data As DataSet)

        Try
            ' Clearing both rows lets runreport run again without adding duplicate columns.
            Me.rowCompliance.Cells.Clear()
            Me.rowComplianceDetail.Cells.Clear()

            Me.Margins.Left = 20
            Me.Margins.Right = 20

            Dim wFont As New Font("Arial Unicode MS", 9)

            '--- cell size of each column
            Dim CellSize As Double = 30

            '--- handle Type dataTable
            Dim tblShow As DataTable = data.Tables("PortfolioType")

            ' From 1 to 19 types, the columns share the fixed 1100 width. With 10 types: (1100
            ' - 237.44 - 20) / 10 = 84.26 each. Above 19, they stay 30 wide and the page widens
            ' instead; with none, the empty table keeps the fixed width.
            If tblShow.Rows.Count > 0 AndAlso tblShow.Rows.Count <= 19 Then
                CellSize = (1100 - Me.tbCompliance.LeftF - Margins.Right) / tblShow.Rows.Count
            End If

            For intRowCount As Integer = 0 To tblShow.Rows.Count - 1
                Dim typeRow As DataRow = tblShow.Rows(intRowCount)
                '--- column row
                Dim cell As New DevExpress.XtraReports.UI.XRTableCell
                With cell
                    .Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left
                    .Text = CStr(typeRow.Item("TypeName"))

                    .Dpi = 254
                    .Font = wFont

                    cell.Multiline = True
                    .StylePriority.UseBorders = False
                    .StylePriority.UseFont = False
                    .StylePriority.UseTextAlignment = False

                    .TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                    cell.Angle = 90
                    .WidthF = CellSize
                    .Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2)
                End With
                Me.rowCompliance.Cells.Add(cell)

                '--- row detail
                Dim cellDt As New DevExpress.XtraReports.UI.XRTableCell
                With cellDt
                    .Borders = DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left
                    ' The "p_" tag is the only link between a detail column and its type;
                    ' Detail_BeforePrint parses it back, so ID 7 becomes "p_7" and then 7 again.
                    .Tag = String.Format("p_{0}", typeRow.Item("PortfolioTypeID"))

                    .Dpi = 254
                    .Font = wFont
                    cellDt.Multiline = False
                    .StylePriority.UseBorders = False
                    .StylePriority.UseFont = False
                    .StylePriority.UseTextAlignment = False

                    .TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
                    .WidthF = CellSize
                End With
                Me.rowComplianceDetail.Cells.Add(cellDt)
            Next

            ' With 25 types at 30 each the width is 750. If 750 plus the table offset and right
            ' margin stays under 1100, the table is stretched so it always reaches 1100.
            Dim wWidth As Single = CellSize * tblShow.Rows.Count
            If wWidth + Me.tbCompliance.LeftF + Margins.Right < 1100 Then
                wWidth = 1100 - Me.tbCompliance.LeftF - Margins.Right
            End If

            Me.tbCompliance.WidthF = wWidth
            Me.tbDetailCompliance.WidthF = wWidth
            Me.tbDetailCompliance.LeftF = Me.tbCompliance.LeftF

            ' The left margin is added on top, so a table stretched to 1100 gives a 1120 wide
            ' page.
            Dim wPageWidth As Single = Me.Margins.Left + Me.tbCompliance.LeftF + wWidth + Margins.Right
            Me.PageWidth = CInt(wPageWidth)

            Me.lblHeader.WidthF = Me.PageWidth - Me.Margins.Left - Margins.Right

            Me.tbReportHeader.WidthF = Me.PageWidth - Me.Margins.Left - Margins.Right - tbReportHeader.LeftF
            ' The supplier label spans the machine table plus all type columns.
            Me.lbSupplier.WidthF = tbDetailCompliance.WidthF + tbMachine.WidthF
        Finally

        End Try
    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Detail.BeforePrint
        ' Detail bands printed before runreport has supplied data are left untouched.
        If mData Is Nothing Then Exit Sub
        Dim Id As Long = CLng(GetCurrentColumnValue("SupplierMachineID"))

        Dim tblCompliance As DataTable = mData.Tables("Compliance")

        Dim PortfolioTypeId As Long = 0
        Dim Where As String = ""
        For Each cell As DevExpress.XtraReports.UI.XRTableCell In rowComplianceDetail.Cells
            ' The same cells are reused for every machine, so each is reset first; otherwise marks
            ' from the previous row would carry over.
            cell.Text = ""
            cell.BackColor = Color.White
            If Not (cell.Tag Is Nothing) Then
                PortfolioTypeId = 0
                ' Replace strips the prefix; a tag that fails to parse leaves the type ID at 0.
                Long.TryParse(cell.Tag.ToString().Replace("p_", ""), PortfolioTypeId)
                Where = String.Format("Id={0} and PortfolioTypeID={1}", Id, PortfolioTypeId)
                ' Only the first matching row's isExpired flag decides whether the marked cell
                ' turns red.
                Dim rows As DataRow() = tblCompliance.Select(Where)
                If rows.Length > 0 Then
                    cell.Text = "x"
                    If CBool(rows(0).Item("isExpired")) Then
                        cell.BackColor = Color.Red
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ReportHeader.BeforePrint
        If _info Is Nothing Then Exit Sub
        ' The licensee name comes from the application globals, and phone, fax, email and URL come
        ' from the settings record.
        lblHD1.Text = String.Format("{0}, Telephone: {1} – Fax Number: {2}", Library.GlobalApp.ConnLicensee, _info.Phone, _info.Fax)
        lblHD2.Text = String.Format("Email: {0} – URL: {1}", _info.Email, _info.URL)
        Try
            ' The logo bytes are decoded into a bitmap and zoomed to fit; a decoding error is
            ' swallowed and the picture box keeps its previous image.
            If Not _info.Logo Is Nothing Then
                Dim data As Byte() = _info.Logo
                Dim ms As IO.MemoryStream = New IO.MemoryStream(data)
                Dim bm As Drawing.Bitmap = New Drawing.Bitmap(ms)
                Me.XrPictureBox1.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
                Me.XrPictureBox1.Image = bm
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
