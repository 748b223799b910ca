' Lists, loads, saves and deletes template records through stored procedures on the Utils
' connection string. spTemplate handles listing, lookup by id and deletion, with @mode choosing
' the action. Saving goes through Save_Template, whose first returned row supplies the stored id.
' getList passes the caller's mode straight through, so the set of valid list modes is defined by
' the procedure.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL

Namespace DAL

Public Class Templates

#Region " Methods "

    ''' <summary>
    ''' The mode string is not checked here, so any value, including an unknown one, reaches the
    ''' procedure unchanged.
    ''' </summary>
    Public Shared Function getList(ByVal mode As String) As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mode

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTemplate", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns Nothing rather than a row when byId mode finds no match, so callers must check
    ''' before reading columns.
    ''' </summary>
    Public Shared Function getByID(ByVal ID As Integer) As DataRow
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "byId"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTemplate", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' TemplateTypeId goes out as SmallInt, so a value outside -32768 to 32767, such as 40000,
    ''' fails when the command runs. Id is ByRef and is replaced by the id the procedure returns.
    ''' The result is always True once the method finishes.
    ''' </summary>
    Public Shared Function save(ByRef Id As Long, ByVal TemplateTypeId As Integer, ByVal Name As String, ByVal TemplateContent As Byte(), ByVal Template As String) As Boolean

        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@TemplateTypeId", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = TemplateTypeId

        params(2) = New SqlParameter("@Name", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Name

        params(3) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
        params(3).Direction = ParameterDirection.Input
        ' Nothing is converted to DBNull so the procedure receives SQL NULL rather than treating
        ' the parameter as not supplied.
        If TemplateContent Is Nothing Then
            params(3).Value = DBNull.Value
        Else
            params(3).Value = TemplateContent
        End If

        params(4) = New SqlParameter("@Template", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Template



        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Template", params)
        Id = CType(ds.Tables(0).Rows(0).Item("id"), Long)

        Return True

    End Function

    ''' <summary>
    ''' Returns True on every completed call, and errors propagate as exceptions rather than a False
    ''' result.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long) As Boolean

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spTemplate", params)

        Return True

    End Function


#End Region

End Class


End Namespace
