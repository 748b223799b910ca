' Reads and writes the link between site addresses and cost codes through SqlHelper and
' Utils.ConnectionString. getAll returns every cost code with a checked flag for those linked to
' one site, getSiteCostCodes returns only the linked codes, and Save passes a string of selected
' ids to the Save_SiteCostCode stored procedure. Each call supplies the site id as a parameter
' rather than placing it in the SQL text.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Public Class SiteCostCode

        '''''''''''''''''''''''''''''''''
        '''' Get, Save
        '''''''''''''''''''''''''''''''''

        Public Shared Function getAll(SiteAddressId As Long) As DataTable

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SiteAddressId

            Dim sql As String
            ' The left join keeps every CostCodes row; checked is 1 when a link row exists for
            ' this site and 0 otherwise, cast to bit so it reads as Boolean. Example: codes 1, 2,
            ' 3 with only 2 linked give checked 0, 1, 0.
            sql = "select v.*, cast(case when not v1.CostCodeId is null then 1 else 0 end as bit) checked  "
            ' Filtering on SiteAddressId inside the subquery keeps unlinked codes; the same test
            ' in a WHERE after the join would drop them. Two link rows for one code would repeat
            ' that code.
            sql += " from CostCodes v left join (  select * from SiteCostCode x where x.SiteAddressId=@SiteAddressId ) v1 on v.id = v1.CostCodeId "
            sql += " order by v.DisplayOrder"

            Dim dataset = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, params)
            Return dataset.Tables(0)

        End Function

        Public Shared Function getSiteCostCodes(SiteAddressId As Long) As DataTable

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SiteAddressId

            Dim sql As String
            sql = "select v.*  "
            sql += " from CostCodes v  "
            ' EXISTS returns each linked code once even if link rows repeat, and sorts by Code
            ' rather than DisplayOrder.
            sql += " where exists(select 1 from SiteCostCode x where x.CostCodeId=v.id and x.SiteAddressId=@SiteAddressId )"
            sql += " order by v.Code"

            Dim dataset = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, params)
            Return dataset.Tables(0)

        End Function

        Public Shared Function Save(
                                    selectedCostCodeIds As String,
                                    SiteAddressId As Long,
                                    UpdatedBy As Integer
                                    ) As Boolean

            Dim params(3) As SqlParameter

            ' All selected ids travel as one VarChar value; how it is split is left to
            ' Save_SiteCostCode.
            params(0) = New SqlParameter("@SelectedCostCodeIds", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = selectedCostCodeIds

            params(1) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = SiteAddressId

            params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = UpdatedBy

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Save_SiteCostCode", params)
            ' Returns True whenever the call completes; a database error surfaces as an exception,
            ' not as False.
            Return True

        End Function

    End Class
End Namespace
