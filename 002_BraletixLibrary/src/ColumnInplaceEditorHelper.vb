Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' Maps one grid column to an entry of a lookup editor (ctrSheet: a sheet column to an import
''' parameter). EditValue holds the chosen entry's value.
''' </summary>
Public Class ColumnInplaceEditorHelper
    Private mEditor As RepositoryItemLookUpEdit

    Public Sub New(ByVal column As GridColumn, ByVal editor As RepositoryItemLookUpEdit)
        gridColumn = column
        mEditor = editor
    End Sub

    Public ReadOnly Property gridColumn As GridColumn

    Public Property EditValue As Object

    ''' <summary>
    ''' Ends the edit: as in the lookup editor, a value that is not in the editor's list is
    ''' dropped.
    ''' </summary>
    Public Sub CloseEditor()
        If EditValue Is Nothing OrElse EditValue.ToString = "" Then Return
        Dim list As DataTable = TryCast(mEditor.DataSource, DataTable)
        If list Is Nothing Then Return
        For Each row As DataRow In list.Rows
            If row(mEditor.ValueMember).ToString = EditValue.ToString Then Return
        Next
        EditValue = ""
    End Sub

End Class
