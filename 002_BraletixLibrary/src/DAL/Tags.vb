' Reads and maintains tag records. It mixes the procTags stored procedure, whose @mode string
' selects what it runs, with plain parameterized SQL on the Tags table keyed by Id. getTags and
' tagList both call procTags but pass different modes, and each returns whatever first result set
' the procedure gives for its mode. Save goes through Save_Tags and, unlike the other entities
' here, also passes a tag type. Each call runs its own command on Utils.ConnectionString, and
' nothing is cached between calls.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Tags

	Public Shared Function getTags() As DataTable

        Dim SQLParams(1) As SqlClient.SqlParameter
        ' The literal mode string is the only thing that tells getTags apart from tagList.
        SQLParams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "showTags"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTags", SQLParams)
        ' AcceptChanges sets every row's RowState to Unchanged, so later RowState checks on this
        ' table reflect only edits made by the caller.
        ds.Tables(0).AcceptChanges()
        Return ds.Tables(0)

    End Function


    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Int64)

        Dim SQLParams(1) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        SQLParams(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = displayOrder

        ' Here the key column is Id, whereas Manufacturer uses ManufacturerID.
        Dim sqlQuery As String = "update Tags set displayOrder=@displayOrder where Id=@Id"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sqlQuery, SQLParams)

    End Sub


    Public Shared Function getByID(ID As Integer) As DataRow

        Dim SQLParams(0) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = ID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Tags where ID=@ID", SQLParams)
        ' Only the first row is returned, and Nothing means that no tag has this ID.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function tagList() As DataTable

        Dim SQLParams(0) As SqlClient.SqlParameter
        SQLParams(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        ' The mode "taglist" differs from getTags' "showTags", and this table is returned without
        ' calling AcceptChanges.
        SQLParams(0).Value = "taglist"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "procTags", SQLParams).Tables(0)
    End Function


    Public Shared Function Delete(id As Int64) As Boolean

        Dim SQLParams(0) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = id

        Dim sql As String = "delete from Tags where id=@id"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, SQLParams)

        ' This returns True whether or not a row was deleted, and a database error surfaces as an
        ' exception instead.
        Return True

    End Function


    Public Shared Function Save(ByRef Id As Int64, ByVal Name As String, DisplayOrder As Integer, tagType As String,
                                UpdatedBy As Integer) As Boolean
        Dim SQLParams(4) As SqlClient.SqlParameter

        SQLParams(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = Id

        SQLParams(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = Name

        SQLParams(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        SQLParams(2).Direction = ParameterDirection.Input
        SQLParams(2).Value = DisplayOrder

        SQLParams(3) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        SQLParams(3).Direction = ParameterDirection.Input
        SQLParams(3).Value = UpdatedBy

        SQLParams(4) = New SqlClient.SqlParameter("@tagType", SqlDbType.VarChar)
        SQLParams(4).Direction = ParameterDirection.Input
        SQLParams(4).Value = tagType

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Tags", SQLParams)
        ' The id comes back in the first row of the first result set and overwrites the caller's
        ' Id through ByRef. For example, a caller passing Id = 0 afterwards holds whatever id
        ' Save_Tags returned. An empty result throws here.
        Id = ds.Tables(0).Rows(0)("id")


        Return True

    End Function

End Class
End Namespace
