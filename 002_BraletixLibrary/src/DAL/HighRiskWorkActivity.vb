' Manages the high-risk work activity list by sending every operation through the stored procedure
' spHighRiskWorkActivity. The @mode value chooses the action: list, change_ord, by_id, save or
' delete. Each shared method builds its parameters, makes one call on ConnectionString and keeps
' no state. Save returns the stored key through its ByRef Id, so a caller can go on to use the
' record it just saved.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class HighRiskWorkActivity

#Region "get"
    Public Shared Function getList() As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "list"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spHighRiskWorkActivity", sqlParams)

        Return ds.Tables(0)
    End Function

    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = id


        sqlParams(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = displayOrder

        sqlParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(2).Direction = ParameterDirection.Input
        ' Mode change_ord tells the procedure to apply @displayOrder to the row with @Id.
        sqlParams(2).Value = "change_ord"


        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spHighRiskWorkActivity", sqlParams)
    End Sub

    Public Shared Function getByID(Id As Integer) As DataRow
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "by_id"

        sqlParams(1) = New SqlParameter("@id", SqlDbType.BigInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Id

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spHighRiskWorkActivity", sqlParams)

        ' A missing id gives Nothing rather than an exception, but a call that returns no table at
        ' all would still throw.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

#End Region

#Region "save"
    Public Shared Function Save(ByRef Id As Long, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean
        Dim sqlParams(4) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id

        sqlParams(1) = New SqlParameter("@Name", SqlDbType.VarChar, 1024)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Name

        sqlParams(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DisplayOrder

        ' The UpdatedBy argument is passed to this procedure under the name @userId.
        sqlParams(3) = New SqlParameter("@userId", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = UpdatedBy

        sqlParams(4) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = "save"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spHighRiskWorkActivity", sqlParams)

        ' The caller's Id is replaced by the id column of the first returned row, so saving yields
        ' the stored record's key. A result with no rows throws here.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        ' Always True; errors surface only as exceptions.
        Return True
    End Function
#End Region

#Region "delete"
    Public Shared Sub Delete(Id As Long)
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "delete"

        sqlParams(1) = New SqlParameter("@id", SqlDbType.BigInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Id


        ' This Sub returns no result, so deleting an unknown id passes silently unless the
        ' procedure itself raises an error.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spHighRiskWorkActivity", sqlParams)
    End Sub
#End Region
End Class

End Namespace
