' Data access for site addresses and their extra charges, safety steps, map pin points, contacts
' and reports. Each method builds an array of input SqlParameter objects and passes it to
' SqlHelper along with the shared Utils.ConnectionString, running either inline parameterized SQL
' or a named stored procedure. No state is held between calls, so the methods can be called in any
' order. Still, saveExtra returns the row Id that deleteExtraByID takes, and getExtra lists those
' rows by site. Lookups return the first result table, while the report methods return the whole
' DataSet so that every table the procedure produces stays reachable.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class SiteAddressExtended
    ''' <summary>
    ''' Returns every SiteAddressJSAStep row for the site; an unknown ID yields an empty table
    ''' rather than Nothing.
    ''' </summary>
    Public Shared Function getJSASteps(ByVal SiteAddressID As Long) As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from SiteAddressJSAStep where SiteAddressID=@SiteAddressID", prams).Tables(0)
    End Function

    ''' <summary>
    ''' All step IDs travel as one string to save_SiteAddressJSAStep, so how the string is split and
    ''' whether existing steps are replaced is decided by the procedure, not here.
    ''' </summary>
    Public Shared Sub SaveJSASteps(ByVal SiteAddressID As Long, ByVal StepsIDs As String)
        Dim prams(1) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        prams(1) = New SqlParameter("@StepsIDs", SqlDbType.VarChar)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = StepsIDs
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_SiteAddressJSAStep", prams)
    End Sub

    ''' <summary>
    ''' Returns the full DataSet rather than Tables(0), so callers can read every table
    ''' rptSiteReport emits for the one site and date.
    ''' </summary>
    Public Shared Function rptSiteReport(ByVal CustomerId As Long, ByVal SiteAddressID As Long, ByVal ReportDate As Date) As DataSet
        Dim prams(2) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        prams(1) = New SqlParameter("@CustomerId", SqlDbType.BigInt)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = CustomerId
        prams(2) = New SqlParameter("@ReportDate", SqlDbType.DateTime)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = ReportDate
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptSiteReport", prams)
    End Function
    
    ''' <summary>
    ''' Unlike rptSiteReport, the sites arrive as a single string, letting several sites go to
    ''' rptOnHireReport in one call.
    ''' </summary>
    Public Shared Function rptOnHireReport(ByVal CustomerId As Long, ByVal SiteAddressIDs As String, ByVal ReportDate As Date) As DataSet
        Dim prams(2) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressIDs", SqlDbType.VarChar)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressIDs
        prams(1) = New SqlParameter("@CustomerId", SqlDbType.BigInt)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = CustomerId
        prams(2) = New SqlParameter("@ReportDate", SqlDbType.DateTime)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = ReportDate
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptOnHireReport", prams)
    End Function

    ''' <summary>
    ''' The coordinates come back through the ByRef arguments and the return value is always an
    ''' empty string. Each coordinate is overwritten only when its column holds a value. For
    ''' example, if the caller passes 0 and 0 and the stored latitude is NULL, the latitude stays 0
    ''' while the longitude is still read.
    ''' </summary>
    Public Shared Function getPinPointAddress(ByVal SiteAddressID As Long, ByRef PinPoint_Lat As Double, ByRef PinPoint_Lng As Double) As String
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select PinPoint_Lat, PinPoint_Lng from SiteAddress where SiteAddressID=@SiteAddressID", prams)

        ' With no matching row, neither ByRef argument is touched, so callers should seed them
        ' with a default before the call.
        If ds.Tables(0).Rows.Count > 0 Then

            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("PinPoint_Lat")) Then
                PinPoint_Lat = CType(ds.Tables(0).Rows(0).Item("PinPoint_Lat"), Double)
            End If
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("PinPoint_Lng")) Then
                PinPoint_Lng = CType(ds.Tables(0).Rows(0).Item("PinPoint_Lng"), Double)
            End If
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Both coordinates are written in one statement, so they change together. An unknown
    ''' SiteAddressID updates no row and raises no error.
    ''' </summary>
    Public Shared Sub updatePinPointAddress(ByVal SiteAddressID As Long, ByVal PinPoint_Lat As Double, PinPoint_Lng As Double)
        Dim prams(2) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        prams(1) = New SqlParameter("@PinPoint_Lat", SqlDbType.NVarChar, 255)
        prams(1).Direction = ParameterDirection.Input
        prams(1).Value = PinPoint_Lat
        prams(2) = New SqlParameter("@PinPoint_Lng", SqlDbType.NVarChar, 255)
        prams(2).Direction = ParameterDirection.Input
        prams(2).Value = PinPoint_Lng

        Dim sql As String = "Update SiteAddress set PinPoint_Lat=@PinPoint_Lat,PinPoint_Lng=@PinPoint_Lng where SiteAddressID=@SiteAddressID"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, prams)
    End Sub

    ''' <summary>
    ''' Lists every SiteAddressExtra row for the site; each row's ID is the value deleteExtraByID
    ''' and saveExtra take.
    ''' </summary>
    Public Shared Function getExtra(ByVal SiteAddressID As Long) As DataTable
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from SiteAddressExtra where SiteAddressID=@SiteAddressID", prams).Tables(0)
    End Function
    ''' <summary>
    ''' Deletes by the row's own ID, not by site, so only one extra row is removed; an unknown ID
    ''' deletes nothing without error.
    ''' </summary>
    Public Shared Sub deleteExtraByID(ByVal Id As Long)
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = Id
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from SiteAddressExtra where ID=@Id", prams)
    End Sub

    ''' <summary>
    ''' Sends every value to Save_SiteAddressExtra, with Id telling the procedure which row is
    ''' meant. The result is the Id column of the first row of the first result table. If the
    ''' procedure returns no row, Rows(0) throws instead of returning a value.
    ''' </summary>
    Public Shared Function saveExtra(ByVal Id As Long, ByVal SiteAddressID As Long, ByVal StartWorkingHour As Nullable(Of DateTime), ByVal EndWorkingHour As Nullable(Of DateTime), ByVal OvertimeRate As Decimal,
                                     ByVal StandDown As Decimal, ByVal LAHA As Decimal, ByVal Minimum130T As Decimal, ByVal TraficControlHandlingFeePercent As Decimal,
                                     ByVal SiteAllowance As Decimal, ByVal CrewTravel As Decimal, ByVal Notes As String) As Long
        Dim prams(11) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        prams(1) = New SqlParameter("@StartWorkingHour", SqlDbType.DateTime)
        prams(1).Direction = ParameterDirection.Input
        ' An empty Nullable is sent as DBNull so the column is stored as NULL; a set value is
        ' passed as its DateTime.
        If StartWorkingHour.HasValue Then
            prams(1).Value = StartWorkingHour
        Else
            prams(1).Value = DBNull.Value
        End If
        prams(2) = New SqlParameter("@EndWorkingHour", SqlDbType.DateTime)
        prams(2).Direction = ParameterDirection.Input
        If EndWorkingHour.HasValue Then
            prams(2).Value = EndWorkingHour
        Else
            prams(2).Value = DBNull.Value
        End If
        prams(3) = New SqlParameter("@OvertimeRate", SqlDbType.Decimal)
        prams(3).Direction = ParameterDirection.Input
        prams(3).Value = OvertimeRate
        prams(4) = New SqlParameter("@StandDown", SqlDbType.Decimal)
        prams(4).Direction = ParameterDirection.Input
        prams(4).Value = StandDown
        prams(5) = New SqlParameter("@LAHA", SqlDbType.Decimal)
        prams(5).Direction = ParameterDirection.Input
        prams(5).Value = LAHA
        prams(6) = New SqlParameter("@Minimum130T", SqlDbType.Decimal)
        prams(6).Direction = ParameterDirection.Input
        prams(6).Value = Minimum130T
        prams(7) = New SqlParameter("@TraficControlHandlingFeePercent", SqlDbType.Decimal)
        prams(7).Direction = ParameterDirection.Input
        prams(7).Value = TraficControlHandlingFeePercent
        prams(8) = New SqlParameter("@SiteAllowance", SqlDbType.Decimal)
        prams(8).Direction = ParameterDirection.Input
        prams(8).Value = SiteAllowance
        prams(9) = New SqlParameter("@CrewTravel", SqlDbType.Decimal)
        prams(9).Direction = ParameterDirection.Input
        prams(9).Value = CrewTravel
        ' With Size 255, SqlClient truncates a longer Notes string to 255 characters before
        ' sending it.
        prams(10) = New SqlParameter("@Notes", SqlDbType.VarChar, 255)
        prams(10).Direction = ParameterDirection.Input
        prams(10).Value = Notes
        prams(11) = New SqlParameter("@Id", SqlDbType.BigInt)
        prams(11).Direction = ParameterDirection.Input
        prams(11).Value = Id

        ' CLng converts the returned Id, which makes the method independent of the exact numeric
        ' column type the procedure selects.
        Return CLng(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_SiteAddressExtra", prams).Tables(0).Rows(0).Item("Id"))

    End Function

    ''' <summary>
    ''' Reads EX_SiteAllowance from SiteAddress, not from SiteAddressExtra. ISNULL maps a NULL
    ''' allowance to 0 and a missing site also returns 0, so a result of 0 cannot tell those cases
    ''' apart.
    ''' </summary>
    Public Shared Function getAllowance(ByVal SiteAddressID As Long) As Decimal
        Dim prams(0) As SqlParameter
        prams(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt)
        prams(0).Direction = ParameterDirection.Input
        prams(0).Value = SiteAddressID
        Dim sql As String = "select isnull(v.EX_SiteAllowance,0) as allowance FROM SiteAddress v where v.SiteAddressID = @SiteAddressID"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, prams)
        If ds.Tables(0).Rows.Count > 0 Then
            Return CType(ds.Tables(0).Rows(0).Item("allowance"), Decimal)
        Else
            Return 0
        End If
    End Function
	    
	''' <summary>
	''' Collects contacts from every site that shares the job number. GROUP BY on Name and Email
	''' acts as a de-duplication, so a person listed on two sites appears once. The Email&lt;&gt;''
	''' test drops blank emails, and NULL emails as well, because the comparison is not true for
	''' NULL.
	''' </summary>
	Public Shared Function getSiteAddressEmailsBySiteJobNumber(ByVal SiteJobNumber As String) As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@SiteJobNumber", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SiteJobNumber

        Dim sbSQL As String = "select v1.Name, v1.Email "
        sbSQL += " FROM SiteAddress v inner join SiteAddressContact v1 on v.SiteAddressID = v1.SiteAddressID "
        sbSQL += " WHERE v1.Email<>'' and v.SiteJobNumber=@SiteJobNumber "
        sbSQL += " group by v1.Name, v1.Email"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sbSQL, params).Tables(0)
    End Function

    ''' <summary>
    ''' Runs SiteAddress_Select_ByCustomerID with mode fixed at 1 and returns the whole DataSet;
    ''' Search calls the same procedure with mode, Id and SiteName exposed.
    ''' </summary>
    Public Shared Function SelectSiteAddress_ByCustomerID(ByVal CustomerID As Integer) As DataSet
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        params(1) = New SqlParameter("@mode", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = 1
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SiteAddress_Select_ByCustomerID", params)
    End Function
    Public Shared Function Search(ByVal SiteAdddressID As Integer, ByVal CustomerID As Integer, Optional ByVal mode As Integer = 1, Optional ByVal SiteName As String = "") As DataTable
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        params(1) = New SqlParameter("@mode", SqlDbType.SmallInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = mode
        params(2) = New SqlParameter("@Id", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SiteAdddressID
        params(3) = New SqlParameter("@SiteName", SqlDbType.NVarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = SiteName
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SiteAddress_Select_ByCustomerID", params).Tables(0)
    End Function

    ''' <summary>
    ''' Joins the parts as "number name type, suburb", trimming only trailing spaces from each. For
    ''' example, "12 ", "High", "St" and "Town " give "12 High St, Town". Leading spaces are kept,
    ''' and a member that is Nothing makes ToString throw.
    ''' </summary>
    Public Shared Function GetAddressFromEntity(ByVal siteAddressInfo As SiteAddress) As String
        Return RTrim(siteAddressInfo.StreetNum.ToString()) & " " & RTrim(siteAddressInfo.StreetName.ToString()) & " " & RTrim(siteAddressInfo.StreetType.ToString()) & ", " & RTrim(siteAddressInfo.Suburb.ToString())
    End Function

    ''' <summary>
    ''' Reports the outcome as a Boolean instead of an exception: True once the procedure runs, and
    ''' False after any exception has been logged.
    ''' </summary>
    Public Shared Function SiteAddress_UpdateBooking_Pickup_Delivery(ByVal siteAddressID As Int64) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SiteAddressID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = siteAddressID
        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SiteAddress_UpdateBooking_Pickup_Delivery", params)
            Return True
        Catch ex As Exception
            ' Message and stack trace are written together with the exception itself, and the
            ' error is not rethrown, so callers only see the False return.
            Library.Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try
        Return False
    End Function
End Class
End Namespace
