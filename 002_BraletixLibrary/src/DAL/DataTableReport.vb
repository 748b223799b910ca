Imports DevExpress.XtraReports.UI

Namespace DAL
''' <summary>
''' A report that prints its DataSource table as it comes: a title, the column names and one row
''' per data row. The mobile quote, signed-document and SWMS work-activity reports take this form.
''' </summary>
Public Class DataTableReport
    Inherits XtraReport

    Private ReadOnly m_Title As String
    Private m_Built As Boolean = False

    Public Sub New(ByVal Title As String)
        m_Title = Title
    End Sub

    ''' <summary>
    ''' The bands are built from the bound table's columns the first time the report prints.
    ''' </summary>
    Private Sub BuildBands() Handles MyBase.BeforePrint
        If m_Built Then Return
        Dim table As DataTable = TryCast(DataSource, DataTable)
        If table Is Nothing Then Return
        m_Built = True
        Dim width As Single = PageWidth - Margins.Left - Margins.Right
        Dim header As New ReportHeaderBand With {.HeightF = 50}
        header.Controls.Add(New XRLabel With {.Text = m_Title, .WidthF = width, .HeightF = 25})
        Dim captionRow As New XRTableRow
        Dim valueRow As New XRTableRow
        AddColumnCells(table, captionRow, valueRow, "", "")
        Dim captions As XRTable = NewTable(captionRow, width)
        captions.LocationFloat = New DevExpress.Utils.PointFloat(0, 25)
        header.Controls.Add(captions)
        Dim detail As New DetailBand With {.HeightF = 25}
        detail.Controls.Add(NewTable(valueRow, width))
        Bands.AddRange(New Band() {header, detail})
    End Sub

    ''' <summary>
    ''' Adds a cell per column of the table to each row: the column names to the captions, and
    ''' the current row's values, bound through prefix and column name, to the values. Dates take
    ''' dateFormat. 003's table reports build their rows through this too.
    ''' </summary>
    Public Shared Sub AddColumnCells(ByVal table As DataTable, ByVal captions As XRTableRow, ByVal values As XRTableRow, ByVal prefix As String, ByVal dateFormat As String)
        For Each column As DataColumn In table.Columns
            captions.Cells.Add(New XRTableCell With {.Text = column.ColumnName})
            Dim format As String = If(column.DataType Is GetType(DateTime), dateFormat, "")
            Dim cell As New XRTableCell
            cell.DataBindings.Add(New XRBinding("Text", Nothing, prefix & column.ColumnName, format))
            values.Cells.Add(cell)
        Next
    End Sub

    Private Shared Function NewTable(ByVal row As XRTableRow, ByVal width As Single) As XRTable
        Dim result As New XRTable With {.WidthF = width, .HeightF = 25}
        result.Rows.Add(row)
        Return result
    End Function
End Class

''' <summary>
''' The mobile quote; UserID is the user the quote is printed for.
''' </summary>
Public Class rptQuoteMobile
    Inherits DataTableReport
    Public Sub New(ByVal UserID As Integer)
        MyBase.New("Quote")
    End Sub
End Class

Public Class rptwebSignedDocument
    Inherits DataTableReport
    Public Sub New(ByVal FileAttachmentID As Integer)
        MyBase.New("Signed by")
    End Sub
End Class

Public Class rptWebSWMSWorkActivity
    Inherits DataTableReport
    Public Sub New(ByVal FileAttachmentID As Integer)
        MyBase.New("SWMS work activity")
    End Sub
End Class
End Namespace
