' Reads and writes rows of the CostCodes table through SqlHelper, using Utils.ConnectionString for
' every call. getList and getListLinks return whole tables sorted by DisplayOrder for display.
' UpdateOrd, Save and Delete each change a single row chosen by Id. Save goes through the
' Save_CostCodes stored procedure and writes the resulting id back into the caller's variable, so
' the caller holds the stored key afterwards. All members are shared, and the class keeps no state
' between calls.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
  Public Class CostCodes
#Region "Static Methods"
    Public Shared Function getList() As DataTable
      ' The cast adds a bit column named changed that is false on every returned row, so the table
      ' carries a per-row flag alongside the stored columns.
      Dim sql As String = "select *, cast(0 as bit) as changed from [CostCodes] order by DisplayOrder"
      Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql).Tables(0)
    End Function
    Public Shared Function getListLinks(SiteAddressID As Long) As DataTable
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = SiteAddressID
      ' The left join keeps every cost code and sets selected to 1 only where SiteCostCode links
      ' that code to the given site. For example, with codes 1, 2 and 3 and a link only for code
      ' 2, three rows come back with selected false, true, false.
      Dim sql As String = "select v.*, cast(case when not v1.id is null then 1 else 0 end as bit) as selected "
      sql += " from [CostCodes] v left join (  select * From SiteCostCode x Where x.SiteAddressId=@SiteAddressId ) v1 on v.Id = v1.CostCodeId"
      sql += "  order by v.DisplayOrder"

      Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, params).Tables(0)
    End Function
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = id

      params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = displayOrder


      ' Only the matching row's DisplayOrder changes; an Id with no matching row updates nothing
      ' and raises no error.
      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [CostCodes] set displayOrder=@displayOrder where Id=@Id", params)
    End Sub
    Public Shared Function getByID(Id As Integer) As DataRow
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id

      Dim dsReturn As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [CostCodes] where Id=@Id ", params)
      ' Returns Nothing when no row has this Id, so callers must test for Nothing before reading
      ' fields.
      If dsReturn.Tables(0).Rows.Count > 0 Then
        Return dsReturn.Tables(0).Rows(0)
      End If
      Return Nothing
    End Function
    Public Shared Function Save(ByRef Id As Long, Code As String, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean
      Dim params(4) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id

      params(1) = New SqlParameter("@Code", SqlDbType.VarChar, 50)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = Code

      params(2) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
      params(2).Direction = ParameterDirection.Input
      params(2).Value = Name

      params(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
      params(3).Direction = ParameterDirection.Input
      params(3).Value = DisplayOrder

      params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
      params(4).Direction = ParameterDirection.Input
      params(4).Value = UpdatedBy

      Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_CostCodes", params)
      ' The id column of the first row the procedure returns is written back through the ByRef Id.
      ' If the procedure returned no row, Rows(0) would throw.
      Id = ds.Tables(0).Rows(0).Item("id")
      ' True is returned whenever the call completes; a database failure surfaces as an exception
      ' rather than as False.
      Return True
    End Function
    Public Shared Function Delete(Id As Long) As Boolean
      Dim params(0) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = Id


      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from [CostCodes] where Id=@Id", params)
      Return True
    End Function


#End Region
  End Class
End Namespace
