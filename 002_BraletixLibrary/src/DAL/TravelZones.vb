' Reads and maintains the TravelZones table, which pairs suburbs and zones with travel charges,
' using inline SQL plus one stored procedure for saving. getTravelZone returns every row with an
' extra constant column, and Save and Delete then write single rows back, each keyed by suburb and
' zone. getSuburbs lists suburb names from UBDRef, and LookupPricesBySuburbAsString turns the zone
' and charge rows for several suburbs into display text. No method catches exceptions; they pass
' to the caller.
Imports Braletix.Library.Utils
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL


#Region "TravelZones Data Access"
Public Class TravelZones

    Public Shared Function getTravelZone() As DataTable
        ' Adds a column named changed with the value 0 on every row, alongside all table columns,
        ' sorted by suburb.
        Dim SqlString As String = "select *, 0 as changed from TravelZones order by Suburb"
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, SqlString).Tables(0)
    End Function

    Public Shared Function getSuburbs() As DataTable
        ' Selects each suburb name once, trimmed of leading and trailing spaces and sorted by
        ' name.
        Dim SqlString As String = "select rtrim(ltrim(Suburb)) as Suburb from UBDRef group by Suburb order by Suburb"
        Return SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, SqlString).Tables(0)
    End Function

    Public Shared Function LookupPricesBySuburbAsString(ByVal Suburbs() As String) As String
        Dim ParamsDB(0) As SqlParameter

        Dim dsData As DataSet = Nothing

        Dim txt As String = ""
        ' Runs one query per suburb, with a fresh parameter each time. An empty array or no
        ' matches yields "".
        For Each Suburb As String In Suburbs
            dsData = Nothing

            ParamsDB(0) = New SqlParameter("@Suburb", SqlDbType.VarChar)
            ParamsDB(0).Direction = ParameterDirection.Input
            ParamsDB(0).Value = Suburb

            dsData = SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, CommandType.Text, "select Zone, TravelCharge from TravelZones where Suburb=@Suburb", ParamsDB)
            For Each dr As DataRow In dsData.Tables(0).Rows
                ' Lines are joined with CRLF, with no separator before the first. For example,
                ' rows ("A", 12.5) and ("B", 20) give " A, Travel Charge $12.50" CRLF " B, Travel
                ' Charge $20.00"; the currency symbol follows the current culture.
                txt = txt & IIf(txt.Length > 0, vbCrLf, "") & String.Format(" {0}, Travel Charge {1:c2}", dr("Zone"), dr("TravelCharge"))
            Next


        Next
        Return txt
    End Function

    ''' <summary>
    ''' Whether a row is inserted or updated is decided by save_TravelZones. This always returns
    ''' True, and errors throw.
    ''' </summary>
    Public Shared Function Save(ByVal Suburb As String, ByVal Zone As String, ByVal TravelCharge As Decimal) As Boolean
        Dim ParamsDB(2) As SqlParameter

        ParamsDB(0) = New SqlParameter("@Suburb", SqlDbType.VarChar)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = Suburb

        ParamsDB(1) = New SqlParameter("@Zone", SqlDbType.VarChar)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = Zone

        ParamsDB(2) = New SqlParameter("@TravelCharge", SqlDbType.Decimal)
        ParamsDB(2).Direction = ParameterDirection.Input
        ParamsDB(2).Value = TravelCharge

        SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.StoredProcedure, "save_TravelZones", ParamsDB)
        Return True
    End Function

    ''' <summary>
    ''' Deletes only rows matching both suburb and zone. It returns True even when no row matched.
    ''' </summary>
    Public Shared Function Delete(ByVal Suburb As String, ByVal Zone As String) As Boolean

        Dim ParamsDB(2) As SqlParameter

        ParamsDB(0) = New SqlParameter("@Suburb", SqlDbType.VarChar)
        ParamsDB(0).Direction = ParameterDirection.Input
        ParamsDB(0).Value = Suburb

        ParamsDB(1) = New SqlParameter("@Zone", SqlDbType.VarChar)
        ParamsDB(1).Direction = ParameterDirection.Input
        ParamsDB(1).Value = Zone

        SqlHelper.ExecuteNonQuery(Braletix.Library.Utils.ConnectionString, CommandType.Text, "delete from TravelZones where Suburb=@Suburb and Zone=@Zone", ParamsDB)

        Return True
    End Function

End Class
#End Region

End Namespace
