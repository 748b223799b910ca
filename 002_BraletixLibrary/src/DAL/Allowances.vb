' Reads and writes allowance records and their links to site addresses through SqlHelper. It uses
' either the TimeSheetFunctions stored procedure or inline parameterised SQL against the
' Allowances and SiteAllowance tables. Every method is shared and makes its own call with
' ConnectionString, so no state is held between calls. Read methods return the first result table
' or a single row. Save writes the key returned by Save_Allowances back into the caller's
' variable.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Allowances

#Region "get"
    ''' <summary>
    ''' Passes mode "allowances" to the shared TimeSheetFunctions procedure and returns its first
    ''' result table without checking that one was returned.
    ''' </summary>
    Public Shared Function getList() As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = "allowances"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "TimeSheetFunctions", sqlParams)

        Return ds.Tables(0)
    End Function
    Public Shared Function getListLinks(SiteAddressID As Long) As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = SiteAddressID

        ' The left join keeps every allowance and sets selected to 1 only where a SiteAllowance
        ' row exists for this site. For example, allowances A, B and C with only B linked give
        ' selected values 0, 1 and 0.
        Dim sqltext As String = "select v.*, cast(case when not v1.id is null then 1 else 0 end as bit) as selected "
        sqltext += " from [Allowances] v left join (  select * From SiteAllowance x Where x.SiteAddressId=@SiteAddressId ) v1 on v.Id = v1.AllowanceId"
        sqltext += "  order by v.DisplayOrder"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqltext, sqlParams)

        Return ds.Tables(0)
    End Function

    Public Shared Function getSiteAllowances(SiteAddressID As Long) As DataTable
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = SiteAddressID

        Dim sqltext As String = "select v.*"
        sqltext += " from [Allowances] v  "
        ' EXISTS keeps only the allowances linked to the site, and each one appears once however
        ' many link rows match.
        sqltext += " where exists(  select 1 From SiteAllowance x Where x.SiteAddressId=@SiteAddressId and x.AllowanceId=v.id) "
        sqltext += "  order by v.DisplayOrder"


        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sqltext, sqlParams)

        Return ds.Tables(0)
    End Function

    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = id


        sqlParams(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = displayOrder


        ' Changes only the display order; an unknown Id updates no row and raises no error.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update [Allowances] set displayOrder=@displayOrder where Id=@Id", sqlParams)
    End Sub

    Public Shared Function getByID(Id As Integer) As DataRow
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from [Allowances] where Id=@Id ", sqlParams)

        ' An Integer Id is bound as BigInt, and a missing row gives Nothing rather than an
        ' exception.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

#End Region

#Region "save"
    Public Shared Function Save(ByRef Id As Long, Code As String, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean
        Dim sqlParams(4) As SqlParameter

        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id

        sqlParams(1) = New SqlParameter("@Code", SqlDbType.VarChar, 50)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Code

        sqlParams(2) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = Name

        sqlParams(3) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = DisplayOrder

        sqlParams(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = UpdatedBy

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_Allowances", sqlParams)

        ' The id column of the first row returned by Save_Allowances is written back through the
        ' ByRef Id, so the caller ends up holding the stored record's key. A result with no rows
        ' throws here.
        Id = CLng(ds.Tables(0).Rows(0)("id"))

        ' Always True; failures reach the caller only as exceptions.
        Return True
    End Function
#End Region

#Region "delete"
    Public Shared Function Delete(Id As Long) As Boolean
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Id


        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "delete from [Allowances] where Id=@Id", sqlParams)

        ' Always True, even when no row had this Id; only exceptions signal failure.
        Return True
    End Function
#End Region
End Class

End Namespace
