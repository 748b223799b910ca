Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Makes the cursor shown while a grid row is dragged: the texts of the row's visible columns
''' drawn on a small image.
''' </summary>
Public Class DragImageHelper
    Private mView As GridView

    Public Sub New(ByVal view As GridView)
        mView = view
    End Sub

    Public Function GetDragCursor(ByVal rowHandle As Integer, ByVal location As Point) As Cursor
        Dim texts As New List(Of String)
        Dim dr As DataRow = mView.GetDataRow(rowHandle)
        If dr IsNot Nothing Then
            For Each col As GridColumn In mView.Columns
                If col.Visible AndAlso dr.Table.Columns.Contains(col.FieldName) Then texts.Add(dr(col.FieldName).ToString())
            Next
        End If
        Using bmp As New Bitmap(240, 20), g As Graphics = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 8)
            g.Clear(Color.White)
            g.DrawRectangle(Pens.Gray, 0, 0, bmp.Width - 1, bmp.Height - 1)
            g.DrawString(String.Join("  ", texts), f, Brushes.Black, 2, 3)
            Return New Cursor(bmp.GetHicon())
        End Using
    End Function
End Class
