Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class SalesPerson

    Shared Function getAllSalesPerson() As DataTable

        Dim paramsList(1) As SqlParameter

        paramsList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = "all"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson ", paramsList).Tables(0)

    End Function

    ''' <summary>
    ''' This is the same call as getAllSalesPerson but with mode "active"; the procedure decides
    ''' which rows count as active.
    ''' </summary>
    Shared Function getActiveSalesPerson() As DataTable

        Dim paramsList(1) As SqlParameter

        paramsList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = "active"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson ", paramsList).Tables(0)

    End Function

    Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim paramsList(2) As SqlParameter

        paramsList(0) = New SqlParameter("@ID", SqlDbType.BigInt)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = id

        paramsList(1) = New SqlParameter("@ord", SqlDbType.Int)
        paramsList(1).Direction = ParameterDirection.Input
        paramsList(1).Value = displayOrder

        paramsList(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(2).Direction = ParameterDirection.Input
        paramsList(2).Value = "change_order"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson", paramsList)

    End Sub

    ''' <summary>
    ''' Returns the first matching row, or Nothing when no sales person has this id.
    ''' </summary>
    Shared Function getSalesPersonByID(ByVal Id As Integer) As DataRow
        Dim paramsList(1) As SqlParameter
        paramsList(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = Id

        paramsList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(1).Direction = ParameterDirection.Input
        paramsList(1).Value = "by_id"
        Dim ds As DataSet
        ' Mode "by_id" runs with the id in @Id. An empty first table is what leads to the Nothing
        ' result below.
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson", paramsList)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first matching row, or Nothing when there is no match.
    ''' </summary>
    Shared Function getSalesPersonByName(ByVal Name As String) As DataRow
        Dim paramsList(1) As SqlParameter
        paramsList(0) = New SqlParameter("@Name", SqlDbType.VarChar)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = Name

        paramsList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(1).Direction = ParameterDirection.Input
        paramsList(1).Value = "by_name"
        Dim ds As DataSet
        ' How a name matches (exact or partial, case rules) is decided by the procedure under mode
        ' "by_name", not here.
        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson", paramsList)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Id is passed in and replaced with the id that Save_SalesPerson returns. The method always
    ''' returns True; a failure surfaces as an exception. The optional tags and depot default to ""
    ''' and 0 and are sent as those values, not as NULL.
    ''' </summary>
    Shared Function Save(ByRef Id As Long, Code As String, Name As String,
                    DisplayOrder As Integer, UpdatedBy As Integer, InActive As Boolean, Email As String, Mobile As String, Optional SalesPersonTags As String = "", Optional DepotId As Integer = 0) As Boolean

        ' All ten slots, 0 to 9, are filled. No @mode is sent because saving uses the separate
        ' Save_SalesPerson procedure.
        Dim sqlParams(9) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id

        ' With a size set, ADO.NET trims longer strings: Name to 255 characters and Code to 20.
        sqlParams(1) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Name

        sqlParams(2) = New SqlParameter("@Code", SqlDbType.VarChar, 20)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Code

        sqlParams(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = DisplayOrder

        sqlParams(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = UpdatedBy

        sqlParams(5) = New SqlParameter("@InActive", SqlDbType.Bit)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = InActive

        ' Email, Mobile and tags are given no size, so ADO.NET sets the size from each value's
        ' length instead of trimming it as it does with Name and Code.
        sqlParams(6) = New SqlParameter("@Email", SqlDbType.VarChar)
        sqlParams(6).Direction = ParameterDirection.Input
        sqlParams(6).Value = Email

        sqlParams(7) = New SqlParameter("@Mobile", SqlDbType.VarChar)
        sqlParams(7).Direction = ParameterDirection.Input
        sqlParams(7).Value = Mobile


        sqlParams(8) = New SqlParameter("@SalesPersonTags", SqlDbType.VarChar)
        sqlParams(8).Direction = ParameterDirection.Input
        sqlParams(8).Value = SalesPersonTags


        sqlParams(9) = New SqlParameter("@DepotId", SqlDbType.Int)
        sqlParams(9).Direction = ParameterDirection.Input
        sqlParams(9).Value = DepotId

        ' The id column of the first returned row then overwrites the caller's variable. For
        ' example, a call with Id 0 that gets back a row with id 42 leaves the caller holding 42.
        ' An empty result throws when that row is read.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_SalesPerson", sqlParams)

        ' Requires the procedure to return at least one row with an id column.
        Id = CType(ds.Tables(0).Rows(0).Item("id"), Long)

        Return True
    End Function

    Shared Sub Delete(ByVal Id As Long)
        Dim paramsList(1) As SqlParameter
        ' Mode "delete" runs as a non-query with the id in @Id. Nothing here reports whether any
        ' row was actually removed.
        paramsList(0) = New SqlParameter("@Id", SqlDbType.Int)
        paramsList(0).Direction = ParameterDirection.Input
        paramsList(0).Value = Id

        paramsList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        paramsList(1).Direction = ParameterDirection.Input
        paramsList(1).Value = "delete"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson", paramsList)
    End Sub

End Class
End Namespace
