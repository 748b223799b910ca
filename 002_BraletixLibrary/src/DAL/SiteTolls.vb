' Manages which tolls are linked to a site address, following the same pattern as the allowance
' links but without an amount. getAll lists every toll from webToll with a checked flag for the
' site. Unlinks deletes SideAddressTolls rows whose TollID is not in a comma-separated keep-list,
' and Save writes one link through Save_SiteAddressTolls.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.VisualBasic


Namespace DAL
Public Class SiteTolls

    Public Shared Function getAll(SiteAddressId As Long, Optional selectedOnly As Boolean = False) As DataTable

        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@SiteAddressId", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = SiteAddressId
        ' TollID is aliased as id so the rows expose an id column. checked is 1 only when the site
        ' has a link row for that toll.
        Dim sql As String = "select v.*, v.TollID as id,  cast(case when not v1.TollID is null then 1 else 0 end as bit) checked  "
        sql &= " from webToll v left join (  select * from SideAddressTolls x where x.SiteAddressId=@SiteAddressId ) v1 on v.TollID = v1.TollID "
        ' isnull maps unlinked rows to 0, so selectedOnly keeps only linked tolls.
        If selectedOnly Then sql &= " where isnull(v1.TollID,0)>0 "
        sql &= " order by v.DisplayOrder"
        getAll = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, sql, param).Tables(0)

    End Function
    Public Shared Sub Unlinks(SelectedTollIDs As String, SiteAddressId As Long)

        Dim sql As String = ""
        ' An empty list removes all of the site's toll links. "5,9" removes every link except
        ' tolls 5 and 9.
        If SelectedTollIDs.Length > 0 Then

            Dim ids As New List(Of String)
            For Each part As String In SelectedTollIDs.Split(","c)
                Dim id As Long
                ' An unparsable part, including an empty one from "5,,9", throws before any delete
                ' runs.
                If Not Long.TryParse(part.Trim(), id) Then Throw New ArgumentException("Invalid toll id list.", "SelectedTollIDs")
                ids.Add(id.ToString())
            Next

            sql = "delete v from SideAddressTolls v where v.SiteAddressId=" & SiteAddressId
            sql &= " and v.TollID not in (" & String.Join(",", ids) & ")"

        Else

            sql = "delete from SideAddressTolls where SiteAddressId=" & SiteAddressId

        End If

        SqlHelper.ExecuteNonQuery(ConnectionString,
                              System.Data.CommandType.Text, sql)

    End Sub

    ''' <summary>
    ''' TollID is a string bound as BigInt, so it is converted when the command executes. The method
    ''' returns True unless an exception is thrown.
    ''' </summary>
    Public Shared Function Save(TollID As String, SiteAddressId As Long, UpdatedBy As Integer) As Boolean

        Dim param(1) As SqlParameter
        param(0) = New SqlParameter("@TollID", SqlDbType.BigInt)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = TollID

        param(1) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = SiteAddressId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Save_SiteAddressTolls", param)

        Return True
    End Function

End Class
End Namespace
