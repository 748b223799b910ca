' Manages which allowances are linked to a site address, and the amount stored with each link.
' getAll lists every allowance and marks the ones linked to the site. Unlinks deletes the site's
' links whose ids are not in a comma-separated keep-list, and Save writes one link and its amount
' through Save_SiteAllowance. A caller can sync a site's selection by calling Unlinks with the
' chosen ids and then Save for each of them.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic


Namespace DAL
Public Class SiteAllowance

    Public Shared Function getAll(SiteAddressId As Long, Optional selectedOnly As Boolean = False) As DataTable

        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = SiteAddressId
        ' The left join keeps every allowance. checked is 1 when a link row exists for this site,
        ' and Allowance is NULL when it does not.
        Dim sql As String = "select v.*, v1.Allowance, cast(case when not v1.AllowanceId is null then 1 else 0 end as bit) checked  "
        sql &= " from Allowances v left join (  select * from SiteAllowance x where x.SiteAddressId=@SiteAddressId ) v1 on v.id = v1.AllowanceId "
        ' isnull turns unlinked rows into 0, so selectedOnly keeps only linked allowances.
        If selectedOnly Then sql &= " WHERE isnull(v1.AllowanceId,0)>0 "
        sql &= " order by v.DisplayOrder"
        getAll = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, param).Tables(0)

    End Function
    Public Shared Sub Unlinks(SelectedAllowanceIDs As String, SiteAddressId As Long)

        Dim sql As String = ""
        ' For example, "3, 7" deletes the site's links except allowances 3 and 7, while an empty
        ' string deletes every link for the site.
        If SelectedAllowanceIDs.Length > 0 Then

            Dim ids As New List(Of String)
            For Each part As String In SelectedAllowanceIDs.Split(","c)
                Dim id As Long
                ' Every part must parse as a Long before any SQL runs. A trailing comma such as
                ' "3," yields an empty part, which throws before anything is deleted.
                If Not Long.TryParse(part.Trim(), id) Then Throw New ArgumentException("Invalid allowance id list.", "SelectedAllowanceIDs")
                ' Only the re-formatted parsed numbers reach the SQL text, not the caller's raw
                ' strings.
                ids.Add(id.ToString())
            Next

            sql = "delete v from SiteAllowance v where v.SiteAddressId=" & SiteAddressId
            sql &= " and v.AllowanceId not in (" & String.Join(",", ids) & ")"

        Else

            sql = "delete from SiteAllowance where SiteAddressId=" & SiteAddressId

        End If

        SqlHelper.ExecuteNonQuery(ConnectionString,
                              System.Data.CommandType.Text, sql)

    End Sub
    ''' <summary>
    ''' AllowanceId arrives as a string but is bound as BigInt, so a non-numeric value fails when
    ''' the command executes. The method returns True whenever no exception is thrown, which means
    ''' failures show up only as exceptions. SiteAddressId is bound as Int.
    ''' </summary>
    Public Shared Function Save(AllowanceId As String, SiteAddressId As Long, Allowance As Decimal, UpdatedBy As Integer) As Boolean

        Dim param(3) As SqlParameter
        param(0) = New SqlParameter("@AllowanceId", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = AllowanceId

        param(1) = New SqlParameter("@Allowance", SqlDbType.Decimal)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = Allowance

        param(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = UpdatedBy

        param(3) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
        param(3).Direction = ParameterDirection.Input
        param(3).Value = SiteAddressId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Save_SiteAllowance", param)

        Return True
    End Function

End Class
End Namespace
