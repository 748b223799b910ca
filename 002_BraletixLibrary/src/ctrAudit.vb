''' <summary>
''' Shows the audit rows for one row of one table in a grid, exports that grid view to XLSX and
''' colours deleted entries red. InitMe stores the table name and row id, and LoadData fetches rows
''' with them; the refresh button reloads with the stored values.
''' </summary>
Public Class ctrAudit
    Inherits Library.BaseUserControl

    Private mData As DataTable = Nothing
    Private mRowId As Long = 0
    Private mTableName As String = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub InitMe(ByVal tableName As String, ByVal RowId As Long, Optional forced As Boolean = False)
        ' A repeat call with the same table and row does not reload unless forced is True.
        If (mTableName <> tableName OrElse mRowId <> RowId OrElse forced) Then
            mTableName = tableName
            mRowId = RowId
            LoadData()
        End If
    End Sub

    Private Sub LoadData()
        Try
            mData = DAL.UserExtended.getAudit(mTableName, mRowId)
            griContact.DataSource = mData

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bbiRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRefresh.ItemClick
        LoadData()
    End Sub

    Private Sub bbiEdit_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiEdit.ItemClick
        Dim ge As GridExport = New GridExport(ParentForm)
        ge.ExportView = vwContact
        ge.ExportToXLSX()
    End Sub

    Private Sub vwContact_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles vwContact.RowCellStyle
        Dim myRowView As DataRow = vwContact.GetDataRow(e.RowHandle)
        If myRowView IsNot Nothing Then
            ' The DBNull check must come first, since AndAlso skips the Boolean test for null
            ' values.
            If (Not DBNull.Value.Equals(myRowView("isDeleted")) AndAlso myRowView("isDeleted")) Then
                e.Appearance.ForeColor = Color.Red
            End If
        End If
    End Sub
End Class
