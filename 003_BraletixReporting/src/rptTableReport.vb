Imports System.ComponentModel
Imports Braletix.Library
Imports DevExpress.XtraReports.UI

''' <summary>
''' The layout of the reports that have no designed layout of their own, on landscape A4: the
''' report header and a title line, a row of column names, then one table row per data row with a
''' column for each column of the bound table, and the footer line. A subreport has only the title,
''' the column names and the rows.
''' </summary>
Public Class rptTableReport
    Inherits XtraReport

    Private Const TableWidth As Single = 1127
    Friend lblTitle As New XRLabel
    Private ReadOnly rowCaptions As New XRTableRow
    Private ReadOnly rowValues As New XRTableRow

    Public Sub New(ByVal title As String, Optional ByVal isSubreport As Boolean = False)
        Dim header As New ReportHeaderBand
        Dim detail As New DetailBand
        Dim top As Single = 0
        If Not isSubreport Then
            Dim subHeader As New XRSubreport
            subHeader.ReportSource = New rptReportsHeaderLandscape()
            subHeader.SizeF = New SizeF(TableWidth, 37.63944!)
            CType(subHeader.ReportSource, rptReportsHeaderLandscape).PageWidth = CInt(TableWidth)
            header.Controls.AddRange(New XRControl() {subHeader})
            top = 44
        End If
        lblTitle.Text = title
        lblTitle.Font = New DevExpress.Drawing.DXFont("Verdana", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        lblTitle.LocationFloat = New DevExpress.Utils.PointFloat(0!, top)
        lblTitle.SizeF = New SizeF(TableWidth, 25.0!)
        header.Controls.AddRange(New XRControl() {lblTitle, NewTable(rowCaptions, top + 32, New DevExpress.Drawing.DXFont("Verdana", 9.0!, DevExpress.Drawing.DXFontStyle.Bold))})
        header.HeightF = top + 56
        detail.Controls.AddRange(New XRControl() {NewTable(rowValues, 0, New DevExpress.Drawing.DXFont("Verdana", 9.0!))})
        detail.HeightF = 22
        Bands.AddRange(New Band() {New TopMarginBand, header, detail, New BottomMarginBand})
        If Not isSubreport Then
            Dim footer As New PageFooterBand
            Dim lblReportFooter As New XRLabel
            lblReportFooter.Text = GlobalApp.ReportFooterBrandName
            lblReportFooter.SizeF = New SizeF(TableWidth, 23.0!)
            footer.Controls.AddRange(New XRControl() {lblReportFooter})
            Bands.AddRange(New Band() {footer})
        End If
        Landscape = True
        PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A4
        PageWidth = 1169
        PageHeight = 827
        Margins = New DevExpress.Drawing.DXMargins(20.0!, 20.0!, 20.0!, 20.0!)
    End Sub

    Private Function NewTable(ByVal row As XRTableRow, ByVal top As Single, ByVal font As DevExpress.Drawing.DXFont) As XRTable
        Dim table As New XRTable
        table.Rows.Add(row)
        table.LocationFloat = New DevExpress.Utils.PointFloat(0!, top)
        table.SizeF = New SizeF(TableWidth, 22.0!)
        table.Font = font
        table.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Return table
    End Function

    Public Sub setTitle(ByVal title As String)
        lblTitle.Text = title
    End Sub

    ''' <summary>
    ''' The table the report is bound to: the DataSource itself, its DataMember table or the first
    ''' table of a data set, or the list of a binding source. The export writes these rows.
    ''' </summary>
    Public ReadOnly Property Data() As DataTable
        Get
            Dim ds As DataSet = TryCast(DataSource, DataSet)
            If ds IsNot Nothing Then
                If ds.Tables.Contains(DataMember) Then Return ds.Tables(DataMember)
                If ds.Tables.Count > 0 Then Return ds.Tables(0)
                Return Nothing
            End If
            Dim bs As BindingSource = TryCast(DataSource, BindingSource)
            If bs IsNot Nothing Then Return TryCast(bs.List, DataView)?.Table
            Return TryCast(DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the column names and the bound cells from the table's columns each time the
    ''' document is created, so a new table with other columns prints in full.
    ''' </summary>
    Private Sub rptTableReport_BeforePrint(sender As Object, e As CancelEventArgs) Handles Me.BeforePrint
        rowCaptions.Cells.Clear()
        rowValues.Cells.Clear()
        Dim table As DataTable = Data
        If table Is Nothing Then Return
        If TypeOf DataSource Is DataSet Then DataMember = table.TableName
        ' Bindings name the table first when the report is bound to a table through DataMember.
        Dim prefix As String = If(TypeOf DataSource Is BindingSource OrElse String.IsNullOrEmpty(DataMember), "", DataMember & ".")
        DAL.DataTableReport.AddColumnCells(table, rowCaptions, rowValues, prefix, "{0:dd/MM/yyyy}")
    End Sub

End Class
