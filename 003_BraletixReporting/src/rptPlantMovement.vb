' Builds a plant movement report for one asset over a date range by filling four tables from the
' four tables of a DataSet, in this order: jobs, deliveries, pickups and site moves. runreport
' sets the header labels and then works inside a BeginUpdate/EndUpdate pair. Inside it, reset
' first clears rows left by an earlier run, then each Load method adds one row per data row. Each
' new cell copies width, borders, alignment and padding from a template cell placed in the
' designer, and the template row itself is removed after loading. Generated rows carry Tag "1",
' which is how reset tells them apart from designer rows.
Imports Braletix.Library
Imports DevExpress.XtraReports.UI
Public Class rptPlantMovement

    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New()
        InitializeComponent()

        '''Title
        lblHeader.Text = "Plant Movement"
        ' ReportSource must be an rptReportsHeader or the cast throws. CInt rounds the float width
        ' to the nearest whole number, so a width of 650.6 is passed as 651.
        DirectCast(XrSubreport1.ReportSource, rptReportsHeader).PageWidth = CInt(XrSubreport1.WidthF)

        ' The footer text comes from the shared GlobalApp setting, so every instance of this
        ' report shows the same brand line.
        lblReportFooterBrand.Text = GlobalApp.ReportFooterBrandName

    End Sub

    ''' <summary>
    ''' data must hold at least four tables in the order jobs, deliveries, pickups, site moves. Each
    ''' Load method reads its table by index and its columns by name.
    ''' </summary>
    Public Sub runreport(ByVal fromMonth As Date, ByVal toMonth As Date, _
                         ByVal data As DataSet, ByVal AssetId As String)
        Try

            ' The header shows day first with a four-digit year. The table cells below use a
            ' two-digit year.
            lblPeriod.Text = String.Format("From: {0:dd/MM/yyyy} To: {1:dd/MM/yyyy}", fromMonth, toMonth)
            lblAsset.Text = "Asset Id: " & AssetId

            ' EndUpdate sits in the Finally block, so the report leaves update mode even when a
            ' missing table or column makes a Load method throw.
            BeginUpdate()

            ' Reset must run before loading, or rows from a previous call to runreport would pile
            ' up under the new ones.
            reset()
            LoadJobs(data.Tables(0))
            LoadDelivery(data.Tables(1))
            LoadPickup(data.Tables(2))
            LoadSiteMoves(data.Tables(3))

        Finally
            EndUpdate()
        End Try
    End Sub

    Private Sub reset()
        ''' remove other rows stored in previous runs.
        For i As Integer = tbJob.Rows.Count - 1 To 0 Step -1
            Dim row As XRTableRow = tbJob.Rows(i)
            ' Only rows tagged "1" are removed, since the Load methods add only those. Designer
            ' rows have no such tag and stay in place.
            If row.Tag IsNot Nothing AndAlso row.Tag = "1" Then
                tbJob.Rows.Remove(row)
            End If
        Next

        For i As Integer = tbDelivery.Rows.Count - 1 To 0 Step -1
            Dim row As XRTableRow = tbDelivery.Rows(i)
            If row.Tag IsNot Nothing AndAlso row.Tag = "1" Then
                tbDelivery.Rows.Remove(row)
            End If
        Next

        For i As Integer = tbPickup.Rows.Count - 1 To 0 Step -1
            Dim row As XRTableRow = tbPickup.Rows(i)
            If row.Tag IsNot Nothing AndAlso row.Tag = "1" Then
                tbPickup.Rows.Remove(row)
            End If
        Next

        For i As Integer = tbSiteMoves.Rows.Count - 1 To 0 Step -1
            Dim row As XRTableRow = tbSiteMoves.Rows(i)
            If row.Tag IsNot Nothing AndAlso row.Tag = "1" Then
                tbSiteMoves.Rows.Remove(row)
            End If
        Next
    End Sub
    Private Sub LoadJobs(ByVal dt As DataTable)

        ' A single font object is shared by every cell in this table.
        Dim fontJob As New System.Drawing.Font("Arial", 11, FontStyle.Regular)

        For Each row As DataRow In dt.Rows

            Dim rownew As New XRTableRow
            Dim cell1 As New XRTableCell
            Dim cell2 As New XRTableCell
            Dim cell3 As New XRTableCell
            Dim cell4 As New XRTableCell
            Dim cell5 As New XRTableCell
            Dim cell6 As New XRTableCell

            ' ToString turns a DBNull column into an empty string, so a missing value leaves the
            ' cell blank instead of throwing.
            cell1.Text = row("CustomerName").ToString
            cell1.Font = fontJob
            ' The local cell1 hides the designer field of the same name, so Me. is needed to read
            ' the template cell's layout.
            cell1.WidthF = Me.cell1.WidthF
            cell1.Borders = Me.cell1.Borders
            cell1.Padding = Me.cell1.Padding

            cell2.Text = row("SiteName").ToString
            cell2.Font = fontJob
            cell2.WidthF = Me.cell2.WidthF
            cell2.TextAlignment = Me.cell2.TextAlignment
            cell2.Borders = Me.cell2.Borders
            cell2.Padding = Me.cell2.Padding

            ' The format string gives day, month and two-digit year, matching the width of the
            ' date columns.
            cell3.Text = String.Format("{0:dd/MM/yy}", row("StartDate"))
            cell3.Font = fontJob
            cell3.WidthF = Me.cell3.WidthF
            cell3.TextAlignment = Me.cell3.TextAlignment
            cell3.Borders = Me.cell3.Borders

            cell4.Text = String.Format("{0:dd/MM/yy}", row("EndDate"))
            cell4.Font = fontJob
            cell4.WidthF = Me.cell4.WidthF
            cell4.TextAlignment = Me.cell4.TextAlignment
            cell4.Borders = Me.cell4.Borders

            cell5.Text = row("DaysOfWork").ToString
            cell5.Font = fontJob
            cell5.WidthF = Me.cell5.WidthF
            cell5.TextAlignment = Me.cell5.TextAlignment
            cell5.Borders = Me.cell5.Borders

            cell6.Text = row("StandDown").ToString
            cell6.Font = fontJob
            cell6.WidthF = Me.cell6.WidthF
            cell6.TextAlignment = Me.cell6.TextAlignment
            cell6.Borders = Me.cell6.Borders

            ' Cells are added in designer column order, so cell1 through cell6 line up under the
            ' header cells they copy.
            rownew.Cells.AddRange(New XRTableCell() {cell1, cell2, cell3, cell4, cell5, cell6})

            ' This tag is the marker reset looks for on the next run.
            rownew.Tag = "1"
            tbJob.Rows.Add(rownew)
        Next

        ' The template row only supplies styling. It is removed after the data rows are added so
        ' it does not print as an empty row.
        tbJob.Rows.Remove(rowjob)
    End Sub

    ''' <summary>
    ''' Delivery rows show FromAddress, ToAddress, BDate and SupplierName, styled from the celld
    ''' template cells.
    ''' </summary>
    Private Sub LoadDelivery(ByVal dt As DataTable)

        Dim fontJob As New System.Drawing.Font("Arial", 11, FontStyle.Regular)

        For Each row As DataRow In dt.Rows

            Dim rownew As New XRTableRow
            Dim cell1 As New XRTableCell
            Dim cell2 As New XRTableCell
            Dim cell3 As New XRTableCell
            Dim cell4 As New XRTableCell


            cell1.Text = row("FromAddress").ToString
            cell1.Font = fontJob
            cell1.WidthF = Me.celld1.WidthF
            cell1.Borders = Me.celld1.Borders
            cell1.Padding = Me.celld1.Padding

            cell2.Text = row("ToAddress").ToString
            cell2.Font = fontJob
            cell2.WidthF = Me.celld2.WidthF
            cell2.TextAlignment = Me.celld2.TextAlignment
            cell2.Borders = Me.celld2.Borders
            cell2.Padding = Me.celld2.Padding

            cell3.Text = String.Format("{0:dd/MM/yy}", row("BDate"))
            cell3.Font = fontJob
            cell3.WidthF = Me.celld3.WidthF
            cell3.TextAlignment = Me.celld3.TextAlignment
            cell3.Borders = Me.celld3.Borders
            cell3.Padding = Me.celld3.Padding

            cell4.Text = row("SupplierName").ToString
            cell4.Font = fontJob
            cell4.WidthF = Me.celld4.WidthF
            cell4.TextAlignment = Me.celld4.TextAlignment
            cell4.Borders = Me.celld4.Borders
            cell4.Padding = Me.celld4.Padding

            rownew.Cells.AddRange(New XRTableCell() {cell1, cell2, cell3, cell4})

            rownew.Tag = "1"
            tbDelivery.Rows.Add(rownew)
        Next
        ' Drops the delivery template row once the real rows are in place.
        tbDelivery.Rows.Remove(rowdelivery)

    End Sub

    ''' <summary>
    ''' Pickup rows use the same four columns as deliveries and also copy their layout from the
    ''' delivery template cells celld1 to celld4.
    ''' </summary>
    Private Sub LoadPickup(ByVal dt As DataTable)

        Dim fontJob As New System.Drawing.Font("Arial", 11, FontStyle.Regular)

        For Each row As DataRow In dt.Rows

            Dim rownew As New XRTableRow
            Dim cell1 As New XRTableCell
            Dim cell2 As New XRTableCell
            Dim cell3 As New XRTableCell
            Dim cell4 As New XRTableCell


            cell1.Text = row("FromAddress").ToString
            cell1.Font = fontJob
            cell1.WidthF = Me.celld1.WidthF
            cell1.Borders = Me.celld1.Borders
            cell1.Padding = Me.celld1.Padding

            cell2.Text = row("ToAddress").ToString
            cell2.Font = fontJob
            cell2.WidthF = Me.celld2.WidthF
            cell2.TextAlignment = Me.celld2.TextAlignment
            cell2.Borders = Me.celld2.Borders
            cell2.Padding = Me.celld2.Padding

            cell3.Text = String.Format("{0:dd/MM/yy}", row("BDate"))
            cell3.Font = fontJob
            cell3.WidthF = Me.celld3.WidthF
            cell3.TextAlignment = Me.celld3.TextAlignment
            cell3.Borders = Me.celld3.Borders
            cell3.Padding = Me.celld3.Padding

            cell4.Text = row("SupplierName").ToString
            cell4.Font = fontJob
            cell4.WidthF = Me.celld4.WidthF
            cell4.TextAlignment = Me.celld4.TextAlignment
            cell4.Borders = Me.celld4.Borders
            cell4.Padding = Me.celld4.Padding

            rownew.Cells.AddRange(New XRTableCell() {cell1, cell2, cell3, cell4})

            rownew.Tag = "1"
            tbPickup.Rows.Add(rownew)
        Next
        ' Drops the pickup template row once the real rows are in place.
        tbPickup.Rows.Remove(rowpickup)

    End Sub

    ''' <summary>
    ''' Site move rows use the same four columns, styled from the cellm template cells.
    ''' </summary>
    Private Sub LoadSiteMoves(ByVal dt As DataTable)

        Dim fontJob As New System.Drawing.Font("Arial", 11, FontStyle.Regular)

        For Each row As DataRow In dt.Rows

            Dim rownew As New XRTableRow
            Dim cell1 As New XRTableCell
            Dim cell2 As New XRTableCell
            Dim cell3 As New XRTableCell
            Dim cell4 As New XRTableCell

            cell1.Text = row("FromAddress").ToString
            cell1.Font = fontJob
            cell1.WidthF = Me.cellm1.WidthF
            cell1.Borders = Me.cellm1.Borders
            cell1.Padding = Me.cellm1.Padding

            cell2.Text = row("ToAddress").ToString
            cell2.Font = fontJob
            cell2.WidthF = Me.cellm2.WidthF
            cell2.TextAlignment = Me.cellm2.TextAlignment
            cell2.Borders = Me.cellm2.Borders
            cell2.Padding = Me.cellm2.Padding

            cell3.Text = String.Format("{0:dd/MM/yy}", row("BDate"))
            cell3.Font = fontJob
            cell3.WidthF = Me.cellm3.WidthF
            cell3.TextAlignment = Me.cellm3.TextAlignment
            cell3.Borders = Me.cellm3.Borders
            cell3.Padding = Me.cellm3.Padding

            cell4.Text = row("SupplierName").ToString
            cell4.Font = fontJob
            cell4.WidthF = Me.cellm4.WidthF
            cell4.TextAlignment = Me.cellm4.TextAlignment
            cell4.Borders = Me.cellm4.Borders
            cell4.Padding = Me.cellm4.Padding

            rownew.Cells.AddRange(New XRTableCell() {cell1, cell2, cell3, cell4})

            rownew.Tag = "1"
            tbSiteMoves.Rows.Add(rownew)
        Next
        ' Drops the site move template row once the real rows are in place.
        tbSiteMoves.Rows.Remove(rowSiteMove)

    End Sub

End Class
