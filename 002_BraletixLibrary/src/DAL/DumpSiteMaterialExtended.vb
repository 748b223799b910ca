' Adds queries for dump-site materials. Three stored-procedure reads return raw DataSets filtered
' by one dump site, by a string of dump sites, or by a dump site and a booking. A text query
' returns the dump site's name, and a name lookup is built on
' DumpSiteMaterial.SelectAllAsListDumpSiteMaterial. Only the name lookup catches exceptions; the
' other methods pass database errors to the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

Public Class DumpSiteMaterialExtended

    ''' <summary>
    ''' excludeInactive defaults to False, so callers that omit it get inactive rows too; what
    ''' counts as inactive is left to the procedure.
    ''' </summary>
    Public Shared Function SelectAllDumpSiteMaterialByDumpSiteID(ByVal DumpSiteID As Integer, Optional ByVal excludeInactive As Boolean = False) As DataSet
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteID
        Params(1) = New SqlParameter("@excludeInactive", SqlDbType.Bit)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = excludeInactive
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll_ByDumpSiteID", Params)
    End Function

    ''' <summary>
    ''' The IDs go as one VarChar string; this method does not check its format, which is whatever
    ''' the procedure parses.
    ''' </summary>
    Public Shared Function SelectAllDumpSiteMaterialByDumpSiteIDs(ByVal DumpSiteIDs As String, ByVal excludeInactive As Boolean) As DataSet
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteIDs", SqlDbType.VarChar)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteIDs
        Params(1) = New SqlParameter("@excludeInactive", SqlDbType.Bit)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = excludeInactive
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll_ByDumpSiteIDs", Params)
    End Function

    Public Shared Function SelectAllDumpSiteMaterialByDumpSiteIDAndBookingID(ByVal DumpSiteID As Integer, ByVal BookingID As Integer) As DataSet
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteID
        Params(1) = New SqlParameter("@BookingID", SqlDbType.Int)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = BookingID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "DumpSiteMaterial_SelectAll_ByDumpSiteIDForBooking", Params)
    End Function

    ''' <summary>
    ''' Joins the material to its dump site in an inline parameterized query. It returns the first
    ''' DumpSiteName, or an empty string when no row matches.
    ''' </summary>
    Public Shared Function getDumpsiteNameByDumpsiteMaterialId(ByVal DumpSiteMaterialId As Int64) As String
        Dim Params(1) As SqlParameter
        Params(0) = New SqlParameter("@DumpSiteMaterialId", SqlDbType.Int)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = DumpSiteMaterialId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v1.DumpSiteName from DumpSiteMaterial v inner Join DumpSite v1 on v.DumpSiteID = v1.DumpSiteID where v.DumpSiteMaterialId=@DumpSiteMaterialId", Params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0).Item("DumpSiteName").ToString()
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Loads every material and returns the first whose Material equals name, so duplicates resolve
    ''' to the earliest row in result order. If the list load fails, it returns Nothing, the For
    ''' Each over Nothing throws, and the bare Catch also returns Nothing. No match and a failure
    ''' therefore look the same, and nothing is logged here.
    ''' </summary>
    Public Shared Function SelectDumpSiteMaterialByName(ByVal name As String) As DumpSiteMaterial
        Try
            For Each DumpSiteMaterialObj As DumpSiteMaterial In DumpSiteMaterial.SelectAllAsListDumpSiteMaterial
                If DumpSiteMaterialObj IsNot Nothing Then
                    If DumpSiteMaterialObj.Material = name Then
                        Return DumpSiteMaterialObj
                    End If
                End If
            Next
            Return Nothing
        Catch
            Return Nothing
        End Try
    End Function


End Class

End Namespace
